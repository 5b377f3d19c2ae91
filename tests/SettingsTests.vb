''' <summary>F17 設定: OK puts the terminal settings in force and saves them; Cancel keeps them.</summary>
<Collection("program")>
Public Class SettingsTests

    <Fact>
    Public Sub OkSetsThePdfFolderAndPageNumbersCancelKeepsThem()
        Harness.Clean()
        Harness.SeedSales()
        Dim strNew As String = Path.Combine(Harness.AppPath, "OUT")
        Dim lstOpened As New List(Of String)
        ' Every dialog is cancelled, so no PDF is written and only the folders the dialogs opened
        ' in are kept.
        clsCommDB.mclsCommDB.gfncShowDialog = Function(dlg)
                                                  lstOpened.Add(dlg.InitialDirectory)
                                                  Return DialogResult.Cancel
                                              End Function
        Dim blnOK As Boolean = True
        ' Handler for the settings window: the first run sets the OUT folder and presses OK, the
        ' second sets /tmp and presses Cancel. Total page numbering is ticked both times.
        Dim setting As Action(Of Form) = Sub(f)
                                             Dim frm = CType(f, FrmTR2147_設定)
                                             frm.txtPDF_PATH.Text = If(blnOK, strNew, "/tmp")
                                             frm.chkTotalPage.Checked = True
                                             If blnOK Then frm.btnOK.PerformClick() Else frm.btnCancel.PerformClick()
                                         End Sub
        Dim h As New Harness
        h.Handlers("FrmTR2147_設定") = setting
        h.Run(Sub(d)
                  ' F17, then F7 and F6, all within one start, so the new settings take effect at
                  ' once.
                  d.subFkey_Press(17)
                  d.subFkey_Press(7)
                  d.subFkey_Press(6)
              End Sub)
        Dim strPage3 = File.ReadAllText(Path.Combine(Harness.AppPath, "PRINTER", "PRINTER1.txt")).Split({"=== PAGE 3 ==="}, StringSplitOptions.None)(1)
        ' With total page numbering, the third page reads ページ: 3 rather than 1 / 1.
        Assert.Contains("ページ: 3", Text.RegularExpressions.Regex.Replace(strPage3, " +", " "))
        blnOK = False
        h = New Harness
        h.Handlers("FrmTR2147_設定") = setting
        ' The second start presses F7 both before and after a cancelled F17. Both dialogs, like
        ' the one in the first run, open in OUT, so the saved folder survives a restart and Cancel
        ' changes nothing.
        h.Run(Sub(d)
                  d.subFkey_Press(7)
                  d.subFkey_Press(17)
                  d.subFkey_Press(7)
              End Sub)
        Assert.Equal({strNew, strNew, strNew}, lstOpened.ToArray())
    End Sub
End Class
