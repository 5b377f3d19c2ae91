''' <summary>F8 ＣＳＶ: the file, its folder at the next start, and the refused file names.</summary>
<Collection("program")>
Public Class CsvTests

    ''' <summary>
    ''' OUT sits under the program folder. Clean deletes it, so each test creates it again before
    ''' saving.
    ''' </summary>
    Private Shared ReadOnly OutDir As String = Path.Combine(Harness.AppPath, "OUT")

    ''' <summary>Answers the file dialog with strName in OUT (Nothing cancels), noting where it opened.</summary>
    Private Shared Sub Answer(ByVal strName As String, ByVal lstOpened As List(Of String))
        ' Replaces the shared dialog hook so that no real window opens. The hook stays in force
        ' for later presses until it is replaced or Clean resets it.
        clsCommDB.mclsCommDB.gfncShowDialog =
            Function(dlg)
                ' The folder the dialog opened in is recorded before the answer is given, so a
                ' cancelled dialog still reports it.
                lstOpened.Add(dlg.InitialDirectory)
                If strName Is Nothing Then Return DialogResult.Cancel
                dlg.FileName = Path.Combine(OutDir, strName)
                Return DialogResult.OK
            End Function
    End Sub

    <Fact>
    Public Sub CsvHoldsTheRankedRowsOfEachStoreAndTheTotal()
        Harness.Clean()
        Harness.SeedSales()
        Directory.CreateDirectory(OutDir)
        Dim lstOpened As New List(Of String)
        Dim strMsg As String = ""
        Answer("sales.csv", lstOpened)
        Harness.Play(Sub(d)
                         ' This date is overwritten after switching to rbn2_6, whose range fields
                         ' then take May to June 2026.
                         d.txt日付From.Text = "2026/12/16"
                         d.rbn2_6.Checked = True
                         d.txt日付From.Text = "2026/05/01"
                         d.txt日付To.Text = "2026/06/30"
                         d.subFkey_Press(8)
                         strMsg = d.CntFP.mcntFPstrMsg
                     End Sub)
        Assert.Equal("ＣＳＶファイルを書き込みました。", strMsg)
        ' Only May and June count: store 1 sold 3 of 4901 and 10 of 4902, store 2 sold 7 and 1.
        ' The total ranks 4902 (11) above 4901 (3+7=10). Store 2's 4901 row takes that store's own
        ' name and price 140, while the total row uses the store 0 product row. Every line ends
        ' with a comma.
        Assert.Equal({"単品別売上推移表(TR2147)",
                      "店舗,店舗名称,順位,商品,商品名称,定価,原価,売価,合計,26年05月,26年06月,",
                      "1,本店,2,4901,緑茶,160,90.00,150,3,3,0,",
                      "1,本店,1,4902,麦茶,280,150.00,250,10,10,0,",
                      "2,駅前店,1,4901,緑茶駅前,160,90.00,140,7,0,7,",
                      "2,駅前店,2,4902,麦茶,280,150.00,250,1,0,1,",
                      "99999,店舗合計,2,4901,緑茶,160,90.00,150,10,3,7,",
                      "99999,店舗合計,1,4902,麦茶,280,150.00,250,11,10,1,"},
                     File.ReadAllLines(Path.Combine(OutDir, "sales.csv"), Text.Encoding.GetEncoding("Shift_JIS")))
        ' A second start with a cancelled dialog shows that the folder of the saved file is
        ' remembered from one start to the next.
        Answer(Nothing, lstOpened)
        Harness.Play(Sub(d) d.subFkey_Press(8))
        Assert.Equal(OutDir, lstOpened.Last())
    End Sub

    <Fact>
    Public Sub CancelAndAWrongExtensionWriteNoFile()
        Harness.Clean()
        Harness.SeedSales()
        Directory.CreateDirectory(OutDir)
        Dim lstOpened As New List(Of String)
        Dim strMsg As New List(Of String)
        Harness.Play(Sub(d)
                         ' The answer is set inside the step, so each answer holds only for the
                         ' press that follows it.
                         Answer(Nothing, lstOpened)
                         d.subFkey_Press(8)
                         strMsg.Add(d.CntFP.mcntFPstrMsg)
                         Answer("sales.txt", lstOpened)
                         d.subFkey_Press(8)
                         strMsg.Add(d.CntFP.mcntFPstrMsg)
                     End Sub)
        Assert.Equal({"ファイルが選択されませんでした。", "ＣＳＶファイルではありません。"}, strMsg.ToArray())
        ' Neither the cancel nor the .txt name leaves any file in OUT.
        Assert.Empty(Directory.GetFiles(OutDir))
    End Sub
End Class
