''' <summary>
''' Runs RptTR2147_Out on gdtbMain and, by gintPrintType, 1 shows the pages until the user closes
''' this window, 2 prints them to gstrPrinterNm (else the terminal's printer), 3 writes them as a
''' PDF to the file chosen in the common module's dialog.
''' </summary>
Public Class mFrmRptPrint
    Inherits System.Windows.Forms.Form

    Private mViewer As New DataDynamics.ActiveReports.Viewer.Viewer

    Public Sub New()
        Me.Text = gstrPGMID & gHeaderTitle
        Me.ClientSize = New System.Drawing.Size(1000, 700)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.KeyPreview = True
        mViewer.Dock = DockStyle.Fill
        Me.Controls.Add(mViewer)
    End Sub

    Private Sub mFrmRptPrint_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim rpt As New RptTR2147_Out
        rpt.Run()
        Select Case gintPrintType
            Case 1
                mViewer.Document = rpt.Document
            Case 2
                If Len(Trim(gstrPrinterNm)) > 0 Then
                    rpt.Document.Print(gstrPrinterNm)
                Else
                    rpt.Document.Print(gstrIniプリンター)
                End If
                Me.DialogResult = DialogResult.OK
            Case 3
                Dim pdf As New DataDynamics.ActiveReports.Export.Pdf.PdfExport
                pdf.Export(rpt.Document, gobjCommDB.mstrCSV_Write_File_Name)
                Me.DialogResult = DialogResult.OK
        End Select
    End Sub

    Private Sub mFrmRptPrint_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Close()
    End Sub
End Class
