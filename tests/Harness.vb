Imports System.Threading
Imports Mono.Data.Sqlite

''' <summary>
''' Starts the program as its start does (a fresh mFrmTR2147 in the program folder, which is this
''' output folder), then plays a script of steps on the print-range dialog while it is open. Modal
''' windows that a step opens are handled by the handlers given for their type names; message
''' boxes are read and closed, and so is the report viewer unless a handler says otherwise.
''' </summary>
Public Class Harness
    Public Shared ReadOnly AppPath As String = Application.StartupPath
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Handlers As New Dictionary(Of String, Action(Of Form))
    Private ReadOnly mSteps As New Queue(Of Action(Of Frmプリント範囲.mFrmプリント範囲))
    Private mError As Exception

    Public Sub New()
        Handlers("mFrmRptPrint") = Sub(f) f.Close()
    End Sub

    ''' <summary>Removes the settings, definitions, database and printer output of earlier runs.</summary>
    Public Shared Sub Clean()
        clsCommDB.mclsCommDB.gfncShowDialog = Function(dlg) DialogResult.Cancel
        For Each strDir In {"INI", "DB", "PRINTER", "OUT"}
            If Directory.Exists(Path.Combine(AppPath, strDir)) Then Directory.Delete(Path.Combine(AppPath, strDir), True)
        Next
    End Sub

    ''' <summary>Creates the database of the default settings with the schema and the given rows.</summary>
    Public Shared Sub Seed(ByVal strSql As String)
        Directory.CreateDirectory(Path.Combine(AppPath, "DB"))
        Dim strSchema As String
        Using sr As New StreamReader(GetType(clsCommDB.mclsCommDB).Assembly.GetManifestResourceStream("schema.sql"))
            strSchema = sr.ReadToEnd()
        End Using
        Using con As New SqliteConnection("Data Source=" & Path.Combine(AppPath, "DB", "TR2147.db"))
            con.Open()
            Using cmd As New SqliteCommand(strSchema & strSql, con)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>Two stores, three products, a business year from April with month-end closing.</summary>
    Public Shared Sub SeedSales(Optional ByVal intSime As Integer = 0)
        Seed("INSERT INTO TENPO VALUES (1,1,'本店'),(1,2,'駅前店');" &
             "INSERT INTO SYSTM VALUES (1,4," & intSime & ");" &
             "INSERT INTO SYOHN (KAISYA,TENPO,SYOHN,NM,UKIN,TEIKA,DKIN) VALUES (1,0,4901,'緑茶',150,160,90.5),(1,0,4902,'麦茶',250,280,150),(1,0,4903,'水',100,110,50),(1,2,4901,'緑茶駅前',140,160,90);" &
             "INSERT INTO URTZM (TENPO,URIDATE,SYOHN,KOSU) VALUES (1,20260410,4901,5),(1,20260515,4901,3),(1,20260520,4902,10),(1,20261201,4903,2)," &
             "(2,20260601,4901,7),(2,20260602,4902,1),(2,20261210,4903,4),(2,20250301,4902,50);")
    End Sub

    ''' <summary>Puts the program's globals back as a new process has them.</summary>
    Private Shared Sub subReset()
        mcnnMate = New System.Data.OracleClient.OracleConnection
        gobjCommDB = New clsCommDB.mclsCommDB
        gobjTenpo = New clsTENPO.mclsTENPO : gobjDbnri = New clsDBNRI.mclsDBNRI : gobjBunri = New clsBUNRI.mclsBUNRI
        gobjBumon = New clsBUMON.mclsBUMON : gobjRegmf = New clsREGMF.mclsREGMF : gobjSystm = New clsSYSTM.mclsSYSTM
        gobjTanto = New clsTANTO.mclsTANTO : gobjSiire = New clsSIIRE.mclsSIIRE : gobjMaker = New clsMAKER.mclsMAKER
        gobjSyohn = New clsSYOHN.mclsSYOHN : gobjKmf = New clsKMF.mclsKMF : gobjClass = New clsCLASS.mclsCLASS
        gobjSNAME = New clsSNAME.mclsSNAME
        gFrmMs_Get = New frmMASTER_GET.mfrmMASTER_GET
        gFrm集計明細 = New Frm集計明細.mFrm集計明細
        gFrmプリント範囲 = New Frmプリント範囲.mFrmプリント範囲
        gdtbMain = New DataTable
        ReDim gudtCommandData(5) : ReDim gudt帳票ヘッダー項目Data(4) : ReDim gudt項目Data(25)
        ReDim gudtチェックボックス項目Data(3) : ReDim gudtラジオボックス項目Data(3)
        gdtbSyohn_Sub = New DataTable
    End Sub

    Private Sub subRun()
        Try
            subReset()
            Dim frm As New mFrmTR2147
            Dim sw = Diagnostics.Stopwatch.StartNew()
            ' Mono fires no timer again while its Tick runs, so the modal windows that a step opens
            ' are handled by a second timer.
            Dim tmrWatch As New Windows.Forms.Timer With {.Interval = 50}
            Dim tmr As New Windows.Forms.Timer With {.Interval = 50}
            AddHandler tmrWatch.Tick,
                Sub()
                    For Each f In Application.OpenForms.Cast(Of Form)().ToList()
                        If Not f.Visible Then Continue For
                        If f.GetType().Name = "MessageBoxForm" Then
                            Messages.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                            f.Close()
                        ElseIf Handlers.ContainsKey(f.GetType().Name) Then
                            Handlers(f.GetType().Name)(f)
                        End If
                    Next
                    If sw.ElapsedMilliseconds > 90000 Then
                        tmrWatch.Stop()
                        mError = If(mError, New TimeoutException("script timed out"))
                        For Each f In Application.OpenForms.Cast(Of Form)().ToList()
                            f.Close()
                        Next
                    End If
                End Sub
            AddHandler tmr.Tick,
                Sub()
                    Dim dlg = gFrmプリント範囲
                    If dlg Is Nothing OrElse Not dlg.Visible OrElse mSteps.Count = 0 Then Exit Sub
                    Try
                        mSteps.Dequeue()(dlg)
                    Catch ex As Exception
                        mError = ex
                        mSteps.Clear()
                        dlg.subFkey_Press(1)
                    End Try
                End Sub
            tmrWatch.Start()
            tmr.Start()
            Application.Run(frm)
            tmr.Stop()
            tmrWatch.Stop()
        Catch ex As Exception
            mError = ex
        End Try
    End Sub

    ''' <summary>Starts the program, plays the steps on the dialog, presses F1 and waits until the program closes.</summary>
    Public Sub Run(ByVal ParamArray acts() As Action(Of Frmプリント範囲.mFrmプリント範囲))
        For Each a In acts
            mSteps.Enqueue(a)
        Next
        mSteps.Enqueue(Sub(d) d.subFkey_Press(1))
        Dim th As New Thread(AddressOf subRun)
        th.SetApartmentState(ApartmentState.STA)
        th.Start()
        If Not th.Join(120000) Then Throw New TimeoutException("the program did not close")
        If mError IsNot Nothing Then Throw New Exception("step failed", mError)
    End Sub

    Public Shared Function Play(ByVal ParamArray acts() As Action(Of Frmプリント範囲.mFrmプリント範囲)) As Harness
        Dim h As New Harness
        h.Run(acts)
        Return h
    End Function
End Class
