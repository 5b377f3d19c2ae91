''' <summary>The start: settings and screen definitions, the dialog, F1 and the entry checks.</summary>
<Collection("program")>
Public Class StartTests

    <Fact>
    Public Sub FirstStartWritesDefaultsThatTheNextStartReads()
        Harness.Clean()
        Dim strDate As String = ""
        ' No INI folder exists after Clean, so this start runs on the defaults and writes both
        ' settings files.
        Dim h = Harness.Play(Sub(d)
                                 Assert.Equal("TR2147単品別売上推移表", d.Text)
                                 Assert.Equal("0", d.txt店舗From.Text)
                                 Assert.Equal("99999", d.txt店舗To.Text)
                                 Assert.Equal("999", d.txtレポートFrom.Text)
                                 Assert.True(d.chk1_1.Checked And d.chk1_2.Checked And d.rbn2_1.Checked)
                                 ' The default mode, rbn2_1, takes a single date, so the To field
                                 ' is hidden.
                                 Assert.False(d.txt日付To.Visible)
                                 strDate = Format(gobjCommDB.mintSYSDATE, "0000/00/00")
                                 Assert.Equal(strDate, d.txt日付From.Text)
                             End Sub)
        Dim strDef As String = Path.Combine(Harness.AppPath, "INI", "TR2147_単品売上推移表.xml")
        Assert.True(File.Exists(Path.Combine(Harness.AppPath, "INI", "NNS初期設定.xml")))
        Dim enc = Text.Encoding.GetEncoding("Shift_JIS")
        ' The edited field is the one that held 999, as the next start shows by putting 10 in
        ' txtレポートFrom. Both the read and the write use Shift_JIS.
        File.WriteAllText(strDef, File.ReadAllText(strDef, enc).Replace("0000000000999,0000000009999,0000000003", "0000000000010,0000000009999,0000000003"), enc)
        Harness.Play(Sub(d) Assert.Equal("10", d.txtレポートFrom.Text))
    End Sub

    <Fact>
    Public Sub F1SavesTheStaffForTheNextStart()
        Harness.Clean()
        ' F1, which Play queues after the steps, saves the staff number, and the next start reads
        ' it back into the global.
        Harness.Play(Sub(d) d.glngIni担当者 = 123)
        Dim h = Harness.Play(Sub(d) Assert.Equal(123L, glngIni担当者))
        ' The staff number is saved zero-padded to five digits.
        Assert.Contains("<Xml担当者>00123</Xml担当者>", File.ReadAllText(Path.Combine(Harness.AppPath, "INI", "NNS初期設定.xml")))
    End Sub

    <Fact>
    Public Sub BrokenDefinitionFileShowsMessage90AndCloses()
        Harness.Clean()
        Directory.CreateDirectory(Path.Combine(Harness.AppPath, "INI"))
        ' The XML is cut short. The start shows the message box and closes, so Run is given no
        ' steps.
        File.WriteAllText(Path.Combine(Harness.AppPath, "INI", "TR2147_単品売上推移表.xml"), "<XmlData><broken")
        Dim h As New Harness
        h.Run()
        Assert.Equal({"画面定義ファイルが読めません。"}, h.Messages.ToArray())
    End Sub

    <Fact>
    Public Sub FromAboveToSetsTheErrorAndRefusesOutput()
        Harness.Clean()
        Harness.SeedSales()
        Harness.Play(Sub(d)
                         ' The check runs on focus moves: the From/To pair is validated when focus
                         ' leaves it, and 50 above 10 sets mblnERR_On.
                         d.txt分類From.Focus()
                         d.txt分類From.Text = "50"
                         d.txt分類To.Text = "10"
                         d.txt店舗From.Focus()
                         Assert.True(d.mblnERR_On)
                         Assert.StartsWith("分類を設定してください。", d.CntFP.mcntFPstrMsg)
                         ' While the error stands, F5 is refused and gdtbMain stays empty.
                         d.subFkey_Press(5)
                         Assert.Equal("条件が正しくありません。", d.CntFP.mcntFPstrMsg)
                         Assert.Equal(0, gdtbMain.Rows.Count)
                         d.txt分類To.Focus()
                         d.txt分類To.Text = "60"
                         d.txt店舗From.Focus()
                         ' Raising To to 60 and leaving the field clears the error.
                         Assert.False(d.mblnERR_On)
                     End Sub)
    End Sub
End Class
