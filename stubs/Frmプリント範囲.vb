' Stand-in for the suite's print-range dialog: it lays out the items, check boxes and radio
' buttons that the screen definitions ask for, with a header bar (CntHP) and a function-key
' footer (CntFP), checks what is typed, and raises its events for the program to handle.
Imports System.Data.OracleClient

Namespace Frmプリント範囲

    ''' <summary>The header bar: the title (slot 0) and the terminal's facts (slots 1 to 11).</summary>
    Public Class cntHP
        Inherits Panel
        Public mcntHP_NAME(11) As String
        Private mlblTitle As New Label With {.Dock = DockStyle.Left, .Width = 330, .Font = New Font(Control.DefaultFont.FontFamily, 14, FontStyle.Bold), .TextAlign = ContentAlignment.MiddleLeft}
        Private mlblInfo As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleRight}

        Public Sub New()
            Height = 40
            Dock = DockStyle.Top
            BackColor = Color.Navy
            ForeColor = Color.White
            Controls.Add(mlblInfo)
            Controls.Add(mlblTitle)
        End Sub

        Public Sub mcntHP_Init()
            Array.Clear(mcntHP_NAME, 0, mcntHP_NAME.Length)
        End Sub

        Public Sub mcntHP_Disp()
            mlblTitle.Text = mcntHP_NAME(0)
            mlblInfo.Text = String.Join(" ", mcntHP_NAME.Skip(1).Where(Function(s) s <> ""))
        End Sub
    End Class

    ''' <summary>The footer: 24 function keys, a message line and a progress bar.</summary>
    Public Class cntFP
        Inherits Panel
        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String = ""
        Public mcntFPintPbar(1) As Integer
        Friend mbtnKey(24) As Button
        Friend mlblMsg As New Label With {.Dock = DockStyle.Top, .Height = 22, .ForeColor = Color.Red, .TextAlign = ContentAlignment.MiddleLeft}
        Friend mpbr As New ProgressBar With {.Dock = DockStyle.Top, .Height = 12}
        Private mflpKeys As New FlowLayoutPanel With {.Dock = DockStyle.Fill}

        Public Sub New()
            Height = 92
            Dock = DockStyle.Bottom
            Controls.Add(mflpKeys)
            Controls.Add(mpbr)
            Controls.Add(mlblMsg)
            For i As Integer = 1 To 24
                mbtnKey(i) = New Button With {.Size = New Size(74, 48), .Tag = i, .Visible = False}
                mflpKeys.Controls.Add(mbtnKey(i))
            Next
        End Sub

        Public Sub mcntFP_Init()
            For i As Integer = 0 To 24
                mcntFPintF_FUNC(i) = False
                mcntFPstrL_NAME(i) = ""
                mcntFPstrB_NAME(i) = ""
                mcntFPcolBColor(i) = Control.DefaultBackColor
                mcntFPcolFColor(i) = Control.DefaultForeColor
            Next
            mcntFPstrMsg = ""
        End Sub

        ''' <summary>Redraws one part: 1 the keys, 5 the message, 6 the progress bar.</summary>
        Public Sub cntsubFP_Disp(ByVal intPart As Integer)
            Select Case intPart
                Case 1
                    For i As Integer = 1 To 24
                        mbtnKey(i).Text = mcntFPstrL_NAME(i) & vbCrLf & mcntFPstrB_NAME(i)
                        mbtnKey(i).BackColor = mcntFPcolBColor(i)
                        mbtnKey(i).ForeColor = mcntFPcolFColor(i)
                        mbtnKey(i).Visible = mcntFPintF_FUNC(i)
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                Case 6
                    mpbr.Maximum = Math.Max(mcntFPintPbar(0), 0)
                    mpbr.Value = Math.Min(Math.Max(mcntFPintPbar(1), 0), mpbr.Maximum)
            End Select
        End Sub
    End Class

    Public Class mFrmプリント範囲
        Inherits Form

        Public Structure Command項目
            Public mstrConnand As String
        End Structure

        ''' <summary>A check box or radio group: its frame and six options (eight names for reports).</summary>
        Public Structure チェックボックス項目
            Public mintFlag As Integer
            Public mstrGbxNm As String
            Public mintLocationX As Integer
            Public mintLocationY As Integer
            Public mintSizeWidth As Integer
            Public mintSizeHeight As Integer
            Public mblnchkNm1Flag As Boolean
            Public mintchkNm1_X As Integer
            Public mintchkNm1_Y As Integer
            Public mstrchkNm1 As String
            Public mblnchkNm2Flag As Boolean
            Public mintchkNm2_X As Integer
            Public mintchkNm2_Y As Integer
            Public mstrchkNm2 As String
            Public mblnchkNm3Flag As Boolean
            Public mintchkNm3_X As Integer
            Public mintchkNm3_Y As Integer
            Public mstrchkNm3 As String
            Public mblnchkNm4Flag As Boolean
            Public mintchkNm4_X As Integer
            Public mintchkNm4_Y As Integer
            Public mstrchkNm4 As String
            Public mblnchkNm5Flag As Boolean
            Public mintchkNm5_X As Integer
            Public mintchkNm5_Y As Integer
            Public mstrchkNm5 As String
            Public mblnchkNm6Flag As Boolean
            Public mintchkNm6_X As Integer
            Public mintchkNm6_Y As Integer
            Public mstrchkNm6 As String
            Public mstrchkNm7 As String
            Public mstrchkNm8 As String
            Public mblnchkNm1_Chk As Boolean
            Public mblnchkNm2_Chk As Boolean
        End Structure

        ''' <summary>One entry item of the screen definition.</summary>
        Public Structure 項目
            Public mstrName As String
            Public mintFlag As Integer
            Public mintKey As Integer
            Public mintPosX As Integer
            Public mintPosY As Integer
            Public mintIndex As Integer
            Public mintTabStop As Integer
            Public mintHome As Integer
            Public mintOrder As Integer
            Public mintNoteFlag As Integer
            Public mstrNoteContents As String
            Public mintToTxtFlag As Integer
            Public mlngInitFrom As Long
            Public mlngInitTo As Long
            Public mintNnsMaxByte As Integer
            Public mintCopyFlag As Integer
            Public mstrMemo1 As String
            Public mstrMemo2 As String
        End Structure

        Public Event Frmプリント範囲_ShownGo()
        Public Event Frmプリント範囲_Disp_New_Go()
        Public Event Frmプリント範囲_Out(ByVal e As Integer)
        Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)
        Public Event Frmプリント範囲_Lost(ByVal e As Integer)
        Public Event Frmプリント範囲_Got(ByVal e As Integer)
        Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk2chg(ByVal e As Integer)

        ''' <summary>Item numbers 1 to 23: 3 and 20 to 23 are dates (yyyy/MM/dd), 2 a year and month (yyyy/MM).</summary>
        Private Shared ReadOnly mint日付項目 As Integer() = {3, 20, 21, 22, 23}
        Private Const C_年月項目 As Integer = 2

        Public WithEvents CntHP As New cntHP
        Public WithEvents CntFP As New cntFP
        Public Fkey(24) As Boolean
        Public mblnChk_Cancel As Boolean
        Public mblnERR_On As Boolean
        Public glngIni担当者 As Long
        Public gobjCommDB As clsCommDB.mclsCommDB
        Public mcnnMate As OracleConnection
        Public mstr画面定義_File As String
        Public gudtCommandData() As Command項目
        Public gudtチェックボックス項目Data() As チェックボックス項目
        Public gudtラジオボックス項目Data() As チェックボックス項目
        Public gudt項目Data() As 項目
        Public gdtbTenpo As New DataTable
        Public gdtbBunri As New DataTable
        Public gdtbBumon As New DataTable
        Public gdtbMaker As New DataTable
        Public gdtbClass As New DataTable

        Public txt店舗From, txt店舗To, txt年月From, txt年月To, txt日付From, txt日付To, txt大分類From, txt大分類To As TextBox
        Public txt分類From, txt分類To, txt部門From, txt部門To, txt仕入先From, txt仕入先To, txtメーカーFrom, txtメーカーTo As TextBox
        Public txt商品From, txt商品To, txt得意先From, txt得意先To, txt担当者From, txt担当者To, txtクラスFrom, txtクラスTo As TextBox
        Public txt委託From, txt委託To, txtレポートFrom, txtレポートTo, txtレジFrom, txtレジTo, txt品番From, txt品番to As TextBox
        Public txtカラーFrom, txtカラーTo, txtサイズFrom, txtサイズTo, txt季節From, txt季節To As TextBox
        Public txt年月日From, txt年月日To, txt年月日２From, txt年月日２To, txt年月日３From, txt年月日３To, txt年月日４From, txt年月日４To As TextBox
        Public cbo日付From As New ComboBox
        Public cbo日付To As New ComboBox
        Public lbl年月 As Label
        Public chk1_1, chk1_2 As CheckBox
        Public rbn2_1, rbn2_2, rbn2_6 As RadioButton

        Private mtxtFrom(23) As TextBox
        Private mtxtTo(23) As TextBox
        Private mlbl(23) As Label
        Private mlblKara(23) As Label
        Private mgbxChk(2) As GroupBox
        Private mgbxRbn(3) As GroupBox
        Private mchk(2, 6) As CheckBox
        Private mrbn(3, 6) As RadioButton

        Public Sub New()
            Text = "プリント範囲"
            ClientSize = New Size(1024, 700)
            StartPosition = FormStartPosition.CenterScreen
            KeyPreview = True
            Controls.Add(CntHP)
            Controls.Add(CntFP)
            For i As Integer = 1 To 23
                mlbl(i) = New Label With {.AutoSize = False, .Size = New Size(130, 22), .Visible = False}
                mlblKara(i) = New Label With {.Text = "～", .AutoSize = False, .Size = New Size(24, 22), .Visible = False}
                mtxtFrom(i) = New TextBox With {.Width = 150, .Visible = False, .Tag = i}
                mtxtTo(i) = New TextBox With {.Width = 150, .Visible = False, .Tag = i}
                Controls.AddRange(New Control() {mlbl(i), mtxtFrom(i), mlblKara(i), mtxtTo(i)})
                AddHandler mtxtFrom(i).Enter, AddressOf subTxt_Enter
                AddHandler mtxtTo(i).Enter, AddressOf subTxt_Enter
                AddHandler mtxtFrom(i).Leave, AddressOf subTxt_Leave
                AddHandler mtxtTo(i).Leave, AddressOf subTxt_Leave
                AddHandler mtxtFrom(i).KeyDown, AddressOf subTxt_KeyDown
                AddHandler mtxtTo(i).KeyDown, AddressOf subTxt_KeyDown
                AddHandler mtxtFrom(i).TextChanged, AddressOf subTxt_TextChanged
                AddHandler mtxtTo(i).TextChanged, AddressOf subTxt_TextChanged
            Next
            txt店舗From = mtxtFrom(1) : txt店舗To = mtxtTo(1) : txt年月From = mtxtFrom(2) : txt年月To = mtxtTo(2)
            txt日付From = mtxtFrom(3) : txt日付To = mtxtTo(3) : txt大分類From = mtxtFrom(4) : txt大分類To = mtxtTo(4)
            txt分類From = mtxtFrom(5) : txt分類To = mtxtTo(5) : txt部門From = mtxtFrom(6) : txt部門To = mtxtTo(6)
            txt仕入先From = mtxtFrom(7) : txt仕入先To = mtxtTo(7) : txtメーカーFrom = mtxtFrom(8) : txtメーカーTo = mtxtTo(8)
            txt商品From = mtxtFrom(9) : txt商品To = mtxtTo(9) : txt得意先From = mtxtFrom(10) : txt得意先To = mtxtTo(10)
            txt担当者From = mtxtFrom(11) : txt担当者To = mtxtTo(11) : txtクラスFrom = mtxtFrom(12) : txtクラスTo = mtxtTo(12)
            txt委託From = mtxtFrom(13) : txt委託To = mtxtTo(13) : txtレポートFrom = mtxtFrom(14) : txtレポートTo = mtxtTo(14)
            txtレジFrom = mtxtFrom(15) : txtレジTo = mtxtTo(15) : txt品番From = mtxtFrom(16) : txt品番to = mtxtTo(16)
            txtカラーFrom = mtxtFrom(17) : txtカラーTo = mtxtTo(17) : txtサイズFrom = mtxtFrom(18) : txtサイズTo = mtxtTo(18)
            txt季節From = mtxtFrom(19) : txt季節To = mtxtTo(19) : txt年月日From = mtxtFrom(20) : txt年月日To = mtxtTo(20)
            txt年月日２From = mtxtFrom(21) : txt年月日２To = mtxtTo(21) : txt年月日３From = mtxtFrom(22) : txt年月日３To = mtxtTo(22)
            txt年月日４From = mtxtFrom(23) : txt年月日４To = mtxtTo(23)
            lbl年月 = mlbl(C_年月項目)
            For g As Integer = 1 To 3
                Dim intGroup As Integer = g
                If g <= 2 Then
                    mgbxChk(g) = New GroupBox With {.Visible = False}
                    Controls.Add(mgbxChk(g))
                End If
                mgbxRbn(g) = New GroupBox With {.Visible = False}
                Controls.Add(mgbxRbn(g))
                For n As Integer = 1 To 6
                    Dim intNo As Integer = n
                    If g <= 2 Then
                        mchk(g, n) = New CheckBox With {.AutoSize = True, .Visible = False}
                        mgbxChk(g).Controls.Add(mchk(g, n))
                        AddHandler mchk(g, n).CheckedChanged, Sub() subChk_Changed(intGroup, intNo)
                    End If
                    mrbn(g, n) = New RadioButton With {.AutoSize = True, .Visible = False}
                    mgbxRbn(g).Controls.Add(mrbn(g, n))
                    AddHandler mrbn(g, n).CheckedChanged, Sub() subRbn_Changed(intGroup, intNo)
                Next
            Next
            chk1_1 = mchk(1, 1) : chk1_2 = mchk(1, 2)
            rbn2_1 = mrbn(2, 1) : rbn2_2 = mrbn(2, 2) : rbn2_6 = mrbn(2, 6)
            For i As Integer = 1 To 24
                AddHandler CntFP.mbtnKey(i).Click, Sub(s, ev) subFkey_Press(CInt(CType(s, Button).Tag))
            Next
        End Sub

        ''' <summary>Lays out what the definitions ask for and loads the name tables.</summary>
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            Dim intKaisya As Integer = CInt(gobjCommDB.Xml初期設定.Xml会社)
            glngIni担当者 = CLng(gobjCommDB.Xml初期設定.Xml担当者)
            gdtbTenpo = fncNameTable(mcnnMate, "TENPO", intKaisya)
            gdtbBunri = fncNameTable(mcnnMate, "BUNRI", intKaisya)
            gdtbBumon = fncNameTable(mcnnMate, "BUMON", intKaisya)
            gdtbMaker = fncNameTable(mcnnMate, "MAKER", intKaisya)
            gdtbClass = fncNameTable(mcnnMate, "CLASS", intKaisya)
            For i As Integer = 1 To Math.Min(23, gudt項目Data.Length - 1)
                With gudt項目Data(i)
                    If .mintFlag <> 1 Then Continue For
                    mlbl(i).Text = .mstrName.Trim()
                    mlbl(i).Location = New Point(.mintPosX, .mintPosY)
                    mtxtFrom(i).Location = New Point(.mintPosX + 130, .mintPosY)
                    mlblKara(i).Location = New Point(.mintPosX + 290, .mintPosY)
                    mtxtTo(i).Location = New Point(.mintPosX + 320, .mintPosY)
                    mtxtFrom(i).MaxLength = If(fnc日付書式(i) = "", .mintNnsMaxByte, 10)
                    mtxtTo(i).MaxLength = mtxtFrom(i).MaxLength
                    mtxtFrom(i).Text = fnc初期値(i, .mlngInitFrom)
                    mtxtTo(i).Text = fnc初期値(i, .mlngInitTo)
                    mlbl(i).Visible = True
                    mtxtFrom(i).Visible = True
                    mlblKara(i).Visible = (.mintToTxtFlag = 1)
                    mtxtTo(i).Visible = (.mintToTxtFlag = 1)
                End With
            Next
            For g As Integer = 1 To 3
                Dim intGroup As Integer = g
                If g <= 2 Then subGroup_Set(mgbxChk(g), gudtチェックボックス項目Data(g), Enumerable.Range(1, 6).Select(Function(n) CType(mchk(intGroup, n), ButtonBase)).ToArray())
                subGroup_Set(mgbxRbn(g), gudtラジオボックス項目Data(g), Enumerable.Range(1, 6).Select(Function(n) CType(mrbn(intGroup, n), ButtonBase)).ToArray())
            Next
            MyBase.OnLoad(e)
        End Sub

        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            MyBase.OnShown(e)
            RaiseEvent Frmプリント範囲_ShownGo()
            RaiseEvent Frmプリント範囲_Disp_New_Go()
        End Sub

        Private Sub subGroup_Set(ByVal gbx As GroupBox, ByVal udt As チェックボックス項目, ByVal btn() As ButtonBase)
            gbx.Visible = (udt.mintFlag = 1)
            gbx.Text = udt.mstrGbxNm
            gbx.Location = New Point(udt.mintLocationX, udt.mintLocationY)
            gbx.Size = New Size(udt.mintSizeWidth, udt.mintSizeHeight)
            Dim blnFlag() As Boolean = {udt.mblnchkNm1Flag, udt.mblnchkNm2Flag, udt.mblnchkNm3Flag, udt.mblnchkNm4Flag, udt.mblnchkNm5Flag, udt.mblnchkNm6Flag}
            Dim intX() As Integer = {udt.mintchkNm1_X, udt.mintchkNm2_X, udt.mintchkNm3_X, udt.mintchkNm4_X, udt.mintchkNm5_X, udt.mintchkNm6_X}
            Dim intY() As Integer = {udt.mintchkNm1_Y, udt.mintchkNm2_Y, udt.mintchkNm3_Y, udt.mintchkNm4_Y, udt.mintchkNm5_Y, udt.mintchkNm6_Y}
            Dim strNm() As String = {udt.mstrchkNm1, udt.mstrchkNm2, udt.mstrchkNm3, udt.mstrchkNm4, udt.mstrchkNm5, udt.mstrchkNm6}
            For n As Integer = 0 To 5
                btn(n).Visible = blnFlag(n)
                btn(n).Text = Trim(strNm(n)).Replace("　", "")
                btn(n).Location = New Point(intX(n), intY(n))
            Next
            If TypeOf btn(0) Is CheckBox Then
                CType(btn(0), CheckBox).Checked = udt.mblnchkNm1_Chk
                CType(btn(1), CheckBox).Checked = udt.mblnchkNm2_Chk
            ElseIf udt.mblnchkNm1_Chk Then
                CType(btn(0), RadioButton).Checked = True
            End If
        End Sub

        ''' <summary>The text format of a date item, "" for a number item.</summary>
        Private Function fnc日付書式(ByVal i As Integer) As String
            If i = C_年月項目 Then Return "yyyy/MM"
            Return If(mint日付項目.Contains(i), "yyyy/MM/dd", "")
        End Function

        Private Function fnc初期値(ByVal i As Integer, ByVal lngInit As Long) As String
            Dim strFormat As String = fnc日付書式(i)
            If strFormat = "" Then Return CStr(lngInit)
            Return Date.ParseExact(CStr(gobjCommDB.mintSYSDATE), "yyyyMMdd", Nothing).ToString(strFormat)
        End Function

        ''' <summary>True when text is a whole number, or a date in the item's format.</summary>
        Private Function fnc値Chk(ByVal i As Integer, ByVal strText As String, ByRef dblValue As Double) As Boolean
            Dim strFormat As String = fnc日付書式(i)
            If strFormat = "" Then
                Dim lng As Long
                If Not Long.TryParse(strText, lng) Then Return False
                dblValue = lng
                Return True
            End If
            Dim dtm As Date
            If Not Date.TryParseExact(strText, strFormat, Nothing, Globalization.DateTimeStyles.None, dtm) Then Return False
            dblValue = dtm.ToOADate()
            Return True
        End Function

        ''' <summary>Sets mblnERR_On from every shown item, with the first wrong item's Memo1 in the footer.</summary>
        Private Sub subERR_Chk()
            Dim blnErr As Boolean = False
            For i As Integer = 1 To 23
                If Not mtxtFrom(i).Visible Then Continue For
                Dim dblFrom, dblTo As Double
                Dim blnOk As Boolean = fnc値Chk(i, mtxtFrom(i).Text, dblFrom)
                If mtxtTo(i).Visible Then blnOk = blnOk AndAlso fnc値Chk(i, mtxtTo(i).Text, dblTo) AndAlso dblFrom <= dblTo
                If Not blnOk Then
                    CntFP.mcntFPstrMsg = gudt項目Data(i).mstrMemo1.Trim()
                    blnErr = True
                    Exit For
                End If
            Next
            If blnErr OrElse mblnERR_On Then
                If Not blnErr Then CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(5)
            End If
            mblnERR_On = blnErr
        End Sub

        Private Sub subTxt_Enter(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent Frmプリント範囲_Got(CInt(CType(sender, Control).Tag))
        End Sub

        Private Sub subTxt_Leave(ByVal sender As Object, ByVal e As EventArgs)
            subERR_Chk()
            RaiseEvent Frmプリント範囲_Lost(CInt(CType(sender, Control).Tag))
        End Sub

        Private Sub subTxt_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If e.KeyCode <> Keys.Enter Then Exit Sub
            e.SuppressKeyPress = True
            RaiseEvent Frmプリント範囲_TxtIn(CInt(CType(sender, Control).Tag))
            SelectNextControl(CType(sender, Control), True, True, True, True)
        End Sub

        ''' <summary>A valid yyyy/MM in a 年月 box puts the first day of that month into the 日付 box of the same side.</summary>
        Private Sub subTxt_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            Dim i As Integer = CInt(CType(sender, Control).Tag)
            Dim dblValue As Double
            RaiseEvent Frmプリント範囲_Txtchg(i)
            If i = C_年月項目 AndAlso fnc値Chk(i, CType(sender, TextBox).Text, dblValue) Then
                Dim txt日付 As TextBox = If(sender Is txt年月From, txt日付From, txt日付To)
                txt日付.Text = Date.FromOADate(dblValue).ToString("yyyy/MM/dd")
            End If
        End Sub

        Private Sub subChk_Changed(ByVal intGroup As Integer, ByVal intNo As Integer)
            If intGroup = 1 Then RaiseEvent Frmプリント範囲_Chk1Chg(intNo) Else RaiseEvent Frmプリント範囲_Chk2chg(intNo)
        End Sub

        Private Sub subRbn_Changed(ByVal intGroup As Integer, ByVal intNo As Integer)
            If Not mrbn(intGroup, intNo).Checked Then Exit Sub
            Select Case intGroup
                Case 1 : RaiseEvent Frmプリント範囲_Rbn1Chg(intNo)
                Case 2 : RaiseEvent Frmプリント範囲_Rbn2Chg(intNo)
                Case 3 : RaiseEvent Frmプリント範囲_Rbn3Chg(intNo)
            End Select
        End Sub

        ''' <summary>Makes the footer keys answer as Fkey says.</summary>
        Public Sub subFkey_Function()
            For i As Integer = 1 To 24
                CntFP.mbtnKey(i).Enabled = Fkey(i)
            Next
        End Sub

        ''' <summary>Function key intKey (Shift+Fn is 12 + n) was pressed or clicked.</summary>
        Public Sub subFkey_Press(ByVal intKey As Integer)
            If intKey < 1 OrElse intKey > 24 OrElse Not Fkey(intKey) Then Exit Sub
            If ActiveControl IsNot Nothing AndAlso TypeOf ActiveControl Is TextBox Then subERR_Chk()
            RaiseEvent Frmプリント範囲_Out(intKey)
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyCode < Keys.F1 OrElse e.KeyCode > Keys.F12 Then Exit Sub
            e.Handled = True
            subFkey_Press(e.KeyCode - Keys.F1 + 1 + If(e.Shift, 12, 0))
        End Sub
    End Class
End Namespace
