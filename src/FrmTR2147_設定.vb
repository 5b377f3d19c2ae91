''' <summary>
''' F17 設定: shows the terminal settings that this program reads (printer, CSV folder, CSV dialog at
''' the last folder, PDF folder, page numbers across the whole report). OK puts them into
''' gobjCommDB.Xml初期設定 and the gstrIni/gintIni variables; Cancel changes nothing.
''' </summary>
Public Class FrmTR2147_設定
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each input below is public and added to the form by subItem_Add, one row per setting. The
    ''' labels are not kept in fields.
    ''' </summary>
    Public txtプリンター As New TextBox
    Public txtCSV_WRITE_PATH As New TextBox
    Public chkCSV_WRITE_Last As New CheckBox
    Public txtPDF_PATH As New TextBox
    Public chkTotalPage As New CheckBox
    Public WithEvents btnOK As New Button
    Public WithEvents btnCancel As New Button

    Public Sub New()
        Me.Text = gstrPGMID & " 設定"
        Me.ClientSize = New System.Drawing.Size(520, 230)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        ' Rows are 34 px apart. Row 3 puts its label at y = 16 + 3 × 34 = 118 and its box at 114,
        ' so the text lines up with the box. Row 4 ends near y = 150, above the buttons at 190.
        subItem_Add(0, "プリンター", txtプリンター)
        subItem_Add(1, "ＣＳＶ出力先", txtCSV_WRITE_PATH)
        subItem_Add(2, "", chkCSV_WRITE_Last)
        chkCSV_WRITE_Last.Text = "前回のＣＳＶ出力先を開く"
        subItem_Add(3, "ＰＤＦ出力先", txtPDF_PATH)
        subItem_Add(4, "", chkTotalPage)
        chkTotalPage.Text = "ページ番号を帳票全体で通す"
        btnOK.Text = "OK"
        btnOK.Location = New System.Drawing.Point(330, 190)
        btnCancel.Text = "キャンセル"
        btnCancel.Location = New System.Drawing.Point(420, 190)
        ' A click on Cancel closes the dialog with Cancel and runs no handler of this class, so
        ' the globals and the XML settings keep their values. CancelButton makes Esc do the same.
        btnCancel.DialogResult = DialogResult.Cancel
        Me.Controls.Add(btnOK)
        Me.Controls.Add(btnCancel)
        ' btnOK has no DialogResult of its own, so Enter and clicks both go through btnOK_Click.
        ' That handler saves the settings before it closes the dialog.
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
    End Sub

    Private Sub subItem_Add(ByVal intRow As Integer, ByVal strName As String, ByVal ctl As Control)
        Me.Controls.Add(New Label With {.Text = strName, .Location = New System.Drawing.Point(12, 16 + intRow * 34), .AutoSize = True})
        ctl.Location = New System.Drawing.Point(130, 12 + intRow * 34)
        ctl.Width = 370
        Me.Controls.Add(ctl)
    End Sub

    Private Sub FrmTR2147_設定_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtプリンター.Text = gstrIniプリンター
        txtCSV_WRITE_PATH.Text = gstrIniCSV_WRITE_PATH
        ' Only a stored 1 shows checked. OK then writes 1 or 0, so any other stored value, such as
        ' 2, comes back as 0.
        chkCSV_WRITE_Last.Checked = (gintIniCSV_WRITE_Last = 1)
        txtPDF_PATH.Text = gstrIniPDF_PATH
        chkTotalPage.Checked = (gintIniTotalPage = 1)
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        gstrIniプリンター = txtプリンター.Text
        gstrIniCSV_WRITE_PATH = txtCSV_WRITE_PATH.Text
        gintIniCSV_WRITE_Last = If(chkCSV_WRITE_Last.Checked, 1, 0)
        gstrIniPDF_PATH = txtPDF_PATH.Text
        gintIniTotalPage = If(chkTotalPage.Checked, 1, 0)
        ' The globals are set first and then copied, so the XML settings always match them. The
        ' two flags are stored as the text "1" or "0".
        With gobjCommDB.Xml初期設定
            .Xmlプリンター = gstrIniプリンター
            .XmlCSV_WRITE_PATH = gstrIniCSV_WRITE_PATH
            .XmlCSV_WRITE_Last = CStr(gintIniCSV_WRITE_Last)
            .XmlPDF_PATH = gstrIniPDF_PATH
            .XmlTotalPage = CStr(gintIniTotalPage)
        End With
        ' This closes the dialog with OK only after both copies are written. Callers that test for
        ' OK can therefore read the new values at once.
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
