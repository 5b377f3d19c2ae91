''' <summary>F5 表示, F6 即印字 and F7 ＰＤＦ through mFrmRptPrint as the keys open it.</summary>
<Collection("program")>
Public Class ReportTests

    ''' <summary>May and June 2026 of two stores and the store total.</summary>
    Private Shared Sub TwoMonths(ByVal d As Frmプリント範囲.mFrmプリント範囲)
        ' rbn2_6 makes txt日付From and txt日付To a range, here 2026/05/01 to 2026/06/30, which gives
        ' two month columns.
        d.rbn2_6.Checked = True
        d.txt日付From.Text = "2026/05/01"
        d.txt日付To.Text = "2026/06/30"
    End Sub

    <Fact>
    Public Sub ViewerShowsAGroupPerStoreWithRankedRowsAndTotals()
        Harness.Clean()
        Harness.SeedSales()
        Dim doc As DataDynamics.ActiveReports.Document = Nothing
        Dim h As New Harness
        ' Replaces the default handler, which only closes the viewer, so that the Document is
        ' taken before the window goes.
        h.Handlers("mFrmRptPrint") = Sub(f)
                                         doc = CType(f.Controls(0), DataDynamics.ActiveReports.Viewer.Viewer).Document
                                         f.Close()
                                     End Sub
        h.Run(Sub(d)
                  TwoMonths(d)
                  d.subFkey_Press(5)
              End Sub)
        ' Each page becomes an array of lines, with runs of spaces collapsed to one, so the
        ' assertions can match single-spaced text whatever the layout.
        Dim strPage = doc.Pages.Select(Function(p) Text.RegularExpressions.Regex.Replace(p.GetText(), " +", " ").Split(CChar(vbLf))).ToArray()
        ' One page per group: store 1, store 2, and the 99999 total labelled 店舗合計.
        Assert.Equal(3, strPage.Length)
        Assert.Contains("店舗 1 本店", strPage(0))
        Assert.Contains("店舗 2 駅前店", strPage(1))
        Assert.Contains("店舗 店舗合計", strPage(2))
        Assert.Contains("順位 商品 商品名称 定価 原価 売価 合計 26/05 26/06", strPage(0))
        ' These are the rows below the heading line: the ranked products, then the store's total
        ' row, 3+10=13, split as 13 and 0 over the two months.
        Dim strRows = strPage(0).SkipWhile(Function(s) Not s.StartsWith("順位")).Skip(1).ToArray()
        Assert.Equal({"2 4901 緑茶 160 90.00 150 3 3 0", "1 4902 麦茶 280 150.00 250 10 10 0", "本店 合計 13 13 0"}, strRows)
        ' The header lines repeat the conditions, here the default store range 0 to 99999 and best
        ' 999.
        Assert.Contains("店舗コード: 0 ～ 99999", strPage(0)(3))
        Assert.Contains("ベスト: 999", String.Join(vbLf, strPage(0)))
        ' Page numbers count within each group, so the only page of the total reads 1 / 1.
        ' SettingsTests shows the total page numbering.
        Assert.Contains("ページ: 1 / 1", strPage(2)(1))
        ' The bookmark nests the product under its store and uses the store's own product name.
        Assert.Equal("(店舗：2)駅前店\(商品：4901)緑茶駅前", doc.Bookmarks(2))
    End Sub

    <Fact>
    Public Sub PdfAndPrinterGetThePages()
        Harness.Clean()
        Harness.SeedSales()
        Dim strPdf As String = Path.Combine(Harness.AppPath, "OUT", "report.pdf")
        Directory.CreateDirectory(Path.GetDirectoryName(strPdf))
        ' Set after Clean, so the F7 save dialog answers with this path.
        clsCommDB.mclsCommDB.gfncShowDialog = Function(dlg)
                                                  dlg.FileName = strPdf
                                                  Return DialogResult.OK
                                              End Function
        Dim strMsg As New List(Of String)
        Harness.Play(Sub(d)
                         TwoMonths(d)
                         d.subFkey_Press(7)
                         strMsg.Add(d.CntFP.mcntFPstrMsg)
                         ' F6 prints straight away, and the printed pages land in
                         ' PRINTER/PRINTER1.txt, which is read below.
                         d.subFkey_Press(6)
                         strMsg.Add(d.CntFP.mcntFPstrMsg)
                     End Sub)
        Assert.Equal({"ＰＤＦファイルを書き込みました。", "印刷しました。"}, strMsg.ToArray())
        ' With -layout, pdftotext writes the text to standard output and separates pages with a
        ' form feed, character 12. Blank pieces after the last feed are not counted.
        Dim p As Process = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & strPdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Text.Encoding.UTF8})
        Dim strText As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Assert.Equal(3, strText.Split(ChrW(12)).Count(Function(s) s.Trim() <> ""))
        Assert.Contains("単品別売上推移表", strText)
        Assert.Contains("店舗合計", strText)
        Dim strPrinted As String = File.ReadAllText(Path.Combine(Harness.AppPath, "PRINTER", "PRINTER1.txt"))
        Assert.Contains("=== PAGE 3 ===", strPrinted)
        ' Store 2's 4901 line ranks 1, with its own name and price 140 and all 7 units in June.
        Assert.Contains("1 4901 緑茶駅前 160 90.00 140 7 0 7", strPrinted)
    End Sub
End Class
