''' <summary>F5 to F8 first aggregate: the month slots of each mode, the ranking and the refusals.</summary>
<Collection("program")>
Public Class AggregationTests

    ''' <summary>
    ''' Formats slot i of gudtDataHani as "start-end label", so one string checks both the date
    ''' range and the yy/MM heading of a month column; slots are read from index 1.
    ''' </summary>
    Private Shared Function Slot(ByVal i As Integer) As String
        Return gudtDataHani(i).intDate_S & "-" & gudtDataHani(i).intDate_E & " " & gudtDataHani(i).strDate
    End Function

    ''' <summary>
    ''' One "store:rank:product:quantity" string per row of gdtbMain in table order, so the
    ''' assertions check the row order as well as the content.
    ''' </summary>
    Private Shared Function Rows() As String()
        Return gdtbMain.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("TENPO") & ":" & r("LANK") & ":" & r("SYOHN") & ":" & CInt(r("KOSU_T")))).ToArray()
    End Function

    <Fact>
    Public Sub BusinessYearRanksEachStoreAndTheStoreTotal()
        Harness.Clean()
        Harness.SeedSales()
        Harness.Play(Sub(d)
               d.txt日付From.Text = "2026/12/16"
               d.subFkey_Press(5)
           End Sub)
        ' SeedSales makes April the first month of the business year, so 2026/12/16 gives twelve
        ' slots, from 2026/04 to 2027/03.
        Assert.Equal(12, gintDate_Max)
        Assert.Equal("20260401-20260430 26/04", Slot(1))
        Assert.Equal("20270301-20270331 27/03", Slot(12))
        ' Within the year, store 1 sold 8 of 4901 (5+3), 10 of 4902 and 2 of 4903, so 4902 ranks
        ' 1. Store 2's 50 of 4902 from 2025/03 falls outside the year, which leaves its 7 of 4901
        ' first. The 99999 rows add both stores, e.g. 8+7=15. Rows stay in product order, with the
        ' rank held as a column.
        Assert.Equal({"1:2:4901:8", "1:1:4902:10", "1:3:4903:2", "2:1:4901:7", "2:3:4902:1", "2:2:4903:4",
                      "99999:1:4901:15", "99999:2:4902:11", "99999:3:4903:6"}, Rows())
        ' KOSU_2 is the second slot, 2026/05, in which store 1 sold 3 of 4901.
        Assert.Equal(3D, CDec(gdtbMain.Rows(0)("KOSU_2")))
    End Sub

    <Fact>
    Public Sub MonthSlotsFollowTheClosingDay()
        Harness.Clean()
        ' Closing day 20: each business month runs from the 21st to the 20th, so April 2026 starts
        ' on 2026/03/21.
        Harness.SeedSales(20)
        Dim strSlots As New List(Of String)
        Harness.Play(Sub(d)
               d.txt日付From.Text = "2026/12/16"
               d.subFkey_Press(5)
               strSlots.Add(Slot(1))
               ' In this mode the slots run from 26/01 to 26/12, each one ending on its closing
               ' date.
               d.rbn2_2.Checked = True
               d.subFkey_Press(5)
               strSlots.Add(Slot(1) & " | " & Slot(12))
               d.rbn2_6.Checked = True
               d.txt年月From.Text = "2026/04"
               d.txt年月To.Text = "2026/05"
               d.subFkey_Press(5)
               ' The range 2026/04 to 2026/05 gives gintDate_Max 2, one slot per month.
               strSlots.Add(gintDate_Max & " " & Slot(1) & " | " & Slot(2))
           End Sub)
        Assert.Equal({"20260321-20260420 26/04",
                      "20251221-20260120 26/01 | 20261121-20261220 26/12",
                      "2 20260321-20260420 26/04 | 20260421-20260520 26/05"}, strSlots.ToArray())
    End Sub

    <Fact>
    Public Sub BestNKeepsTheTopRowsOfTheTickedStores()
        Harness.Clean()
        Harness.SeedSales()
        Dim strRows As New List(Of String())
        Harness.Play(Sub(d)
               d.txt日付From.Text = "2026/12/16"
               ' Best 2 keeps ranks 1 and 2 of each store, and unticking chk1_2 drops the 99999
               ' total rows.
               d.txtレポートFrom.Text = "2"
               d.chk1_2.Checked = False
               d.subFkey_Press(5)
               strRows.Add(Rows())
               ' With only chk1_2 ticked, the per-store rows go and only the top two rows of the
               ' total remain.
               d.chk1_1.Checked = False
               d.chk1_2.Checked = True
               d.subFkey_Press(5)
               strRows.Add(Rows())
           End Sub)
        Assert.Equal({"1:2:4901:8", "1:1:4902:10", "2:1:4901:7", "2:2:4903:4"}, strRows(0))
        Assert.Equal({"99999:1:4901:15", "99999:2:4902:11"}, strRows(1))
    End Sub

    <Fact>
    Public Sub RefusalsShowTheirMessages()
        Harness.Clean()
        Harness.SeedSales()
        Dim strMsg As New List(Of String)
        Dim h = Harness.Play(Sub(d)
                       ' With neither the stores nor the total ticked there is nothing to output,
                       ' so F8 is refused.
                       d.chk1_1.Checked = False
                       d.chk1_2.Checked = False
                       d.subFkey_Press(8)
                       strMsg.Add(d.CntFP.mcntFPstrMsg)
                       d.chk1_1.Checked = True
                       d.rbn2_6.Checked = True
                       ' 2025/12 to 2026/12 spans 12 month steps, which is thirteen months, one
                       ' beyond the twelve allowed.
                       d.txt年月From.Text = "2025/12"
                       d.txt年月To.Text = "2026/12"
                       d.subFkey_Press(5)
                       strMsg.Add(d.CntFP.mcntFPstrMsg)
                       d.txt年月From.Text = "2026/01"
                       ' Stores 5 to 6 have no sales. This refusal comes as a message box, so it
                       ' shows up in h.Messages and not in mcntFPstrMsg.
                       d.txt店舗From.Text = "5"
                       d.txt店舗To.Text = "6"
                       d.subFkey_Press(5)
                   End Sub)
        Assert.Equal({"条件が正しくありません。", "条件が正しくありません。(12ヶ月を越しました。)"}, strMsg.ToArray())
        Assert.Equal({"該当するデータがありません。"}, h.Messages.ToArray())
    End Sub
End Class
