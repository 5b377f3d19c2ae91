' Stand-in for the suite's aggregation engine: a small progress window that runs one grouped query
' on the sales lines (URTZM) of the SQLite stand-in and hands the rows back in gudtOutTable_1.
Imports System.Data.OracleClient

Namespace Frm集計明細
    Public Class mFrm集計明細
        Inherits Form

        Public Structure 基本項目
            Public blnWhereFlag As Boolean
            Public lngFrom As Long
            Public lngTo As Long
            ''' <summary>The order of this slot in GROUP BY; -1 is no group.</summary>
            Public intGroup As Integer
        End Structure
        Public Structure 明細項目
            Public blnGetFlag As Boolean
        End Structure
        Public Structure 取得項目
            Public blnGetFlag As Boolean
        End Structure
        Public Structure ソート項目
            Public intSort As Integer
        End Structure
        Public Structure ヒント項目
            Public strHinto As String
        End Structure

        ''' <summary>The URTZM column of each gPara基本 slot.</summary>
        Private Shared ReadOnly mstr基本列 As New Dictionary(Of Integer, String) From {
            {1, "URIDATE"}, {3, "TENPO"}, {4, "DBNRI"}, {5, "BUNRI"}, {6, "BUMON"}, {7, "SIIRE"}, {8, "MAKER"},
            {9, "CLASS"}, {10, "SYOHN"}, {11, "TANTO"}, {12, "TOKUI"}, {19, "ITAKU"}, {20, "REGNO"}}
        ''' <summary>The expression of each gPara取得 column.</summary>
        Private Shared ReadOnly mstr取得列 As New Dictionary(Of Integer, String) From {{51, "SUM(KOSU) AS URIALL_KOSU"}}

        Public gcnnMate As OracleConnection
        Public gintDataTableNo As Integer
        Public gintBaraType As Integer
        Public gblnFrmDisp As Boolean
        Public gintTanaDate As Integer
        Public gParaヒント(10) As ヒント項目
        Public gPara基本(20) As 基本項目
        Public gPara明細(12) As 明細項目
        Public gPara取得(60) As 取得項目
        Public gParaソート(5) As ソート項目
        Public gudtOutTable_1 As New DataTable

        Public Sub New()
            Text = "集計中"
            ClientSize = New Size(240, 40)
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            ControlBox = False
            ShowInTaskbar = False
            Controls.Add(New Label With {.Text = "集計中です。", .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
            subPara_new()
        End Sub

        Public Sub subPara_new()
            Array.Clear(gParaヒント, 0, gParaヒント.Length)
            Array.Clear(gPara基本, 0, gPara基本.Length)
            For i As Integer = 0 To gPara基本.Length - 1
                gPara基本(i).intGroup = -1
            Next
            Array.Clear(gPara明細, 0, gPara明細.Length)
            Array.Clear(gPara取得, 0, gPara取得.Length)
            Array.Clear(gParaソート, 0, gParaソート.Length)
        End Sub

        ''' <summary>Each time the window is shown (once per ShowDialog) it runs the query and closes.</summary>
        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Visible Then BeginInvoke(New MethodInvoker(AddressOf sub実行))
        End Sub

        Private Sub sub実行()
            Refresh()
            Try
                sub集計()
            Finally
                Close()
            End Try
        End Sub

        ''' <summary>Builds and runs the query: filters, groups (as G + column) and the asked-for sums.</summary>
        Private Sub sub集計()
            Dim lstSelect As New List(Of String)
            Dim lstWhere As New List(Of String)
            Dim lstPara As New List(Of Object)
            Dim lstGroup As New List(Of KeyValuePair(Of Integer, String))
            For Each kv In mstr基本列
                With gPara基本(kv.Key)
                    If .blnWhereFlag Then
                        lstWhere.Add(kv.Value & " BETWEEN @p" & lstPara.Count & " AND @p" & (lstPara.Count + 1))
                        lstPara.Add(.lngFrom)
                        lstPara.Add(.lngTo)
                    End If
                    If .intGroup >= 0 Then lstGroup.Add(New KeyValuePair(Of Integer, String)(.intGroup, kv.Value))
                End With
            Next
            Dim strColumns() As String = lstGroup.OrderBy(Function(g) g.Key).Select(Function(g) g.Value).ToArray()
            Dim strGroup As String = String.Join(", ", strColumns)
            lstSelect.AddRange(strColumns.Select(Function(c) c & " AS G" & c))
            For Each kv In mstr取得列
                If gPara取得(kv.Key).blnGetFlag Then lstSelect.Add(kv.Value)
            Next
            Dim strSql As String = "SELECT " & String.Concat(gParaヒント.Select(Function(h) h.strHinto)) & String.Join(", ", lstSelect) & " FROM URTZM"
            If lstWhere.Count > 0 Then strSql &= " WHERE " & String.Join(" AND ", lstWhere)
            If strGroup <> "" Then strSql &= " GROUP BY " & strGroup
            gudtOutTable_1 = fncQuery(gcnnMate, strSql, lstPara.ToArray())
        End Sub
    End Class
End Namespace
