' Stand-in for the suite's common module (terminal settings, database, messages, system date and
' the file dialog of the CSV and PDF exports). The Oracle server is replaced by a SQLite file.
Imports System.Data.OracleClient
Imports System.IO
Imports System.Xml.Serialization
Imports Mono.Data.Sqlite

Namespace clsCommDB
    Public Class mclsCommDB

        ''' <summary>The terminal settings, saved as INI\NNS初期設定.xml under the program folder.</summary>
        Public Structure 初期設定Data
            Dim Xml会社 As String
            Dim Xml店舗 As String
            Dim Xml名称 As String
            Dim Xml端末 As String
            Dim Xml端末名称 As String
            Dim Xml担当者 As String
            Dim Xml複数起動 As String
            Dim Xmlオラクル As String
            Dim XmlCSV_READ_PATH As String
            Dim XmlCSV_READ_PATHLast As String
            Dim XmlCSV_READ_Last As String
            Dim XmlCSV_WRITE_PATH As String
            Dim XmlCSV_WRITE_PATHLast As String
            Dim XmlCSV_WRITE_Last As String
            Dim XmlEXCEL_PATH As String
            Dim XmlPDF_PATH As String
            Dim XmlLOG_PATH As String
            Dim XmlLOG As String
            Dim Xml端末Level As String
            Dim Xml担当Level As String
            Dim XmlメンテMode As String
            Dim Xml実行チェック As String
            Dim XmlSuperPassWord As String
            Dim XmlPrintNo As String
            Dim Xml検索 As String
            Dim Xml処理店舗 As String
            Dim Xmlプリンター As String
            Dim Xml週開始曜日 As String
            Dim XmlTotalPage As String
        End Structure

        Public Const C_初期設定_File As String = "\INI\NNS初期設定.xml"

        ''' <summary>Shows the file dialog of pfcCSV_Write_Main; a test may put its own answer here.</summary>
        Public Shared gfncShowDialog As Func(Of FileDialog, DialogResult) = Function(dlg) dlg.ShowDialog()

        Public mstrPATH As String
        Public Xml初期設定 As 初期設定Data
        Public mcnnMate As New OracleConnection
        Public mintSYSDATE As Integer
        Public mintSYSDATE_Time As Integer
        Public mstrMsg_1 As String = ""
        Public mintPrintSEQ_999 As Integer
        Public mstrCSV_Write_Title As String
        Public mstrCSV_Write_Path As String
        Public mstrCSV_Write_Name As String
        Public mstrCSV_Write_Filter As String
        Public mstrCSV_Write_Filter_Chk As String
        Public mstrCSV_Write_File_Name As String = ""
        Public mintCSV_Write_Status As Integer

        Private mserializer As New XmlSerializer(GetType(初期設定Data))

        Private ReadOnly Property mstrIniFile As String
            Get
                Return mstrPATH & C_初期設定_File
            End Get
        End Property

        ''' <summary>Reads the terminal settings, writing the defaults (and the folder) when they are missing.</summary>
        Public Function pfc共通開始(ByVal objForm As Object) As Boolean
            If File.Exists(mstrIniFile) Then
                Using sr As New StreamReader(mstrIniFile)
                    Xml初期設定 = CType(mserializer.Deserialize(sr), 初期設定Data)
                End Using
                Return True
            End If
            With Xml初期設定
                .Xml会社 = "1" : .Xml店舗 = "1" : .Xml名称 = "" : .Xml端末 = "1" : .Xml端末名称 = ""
                .Xml担当者 = "00000" : .Xml複数起動 = "0" : .Xmlオラクル = "DB\TR2147.db"
                .XmlCSV_READ_PATH = mstrPATH : .XmlCSV_READ_PATHLast = mstrPATH : .XmlCSV_READ_Last = "0"
                .XmlCSV_WRITE_PATH = mstrPATH : .XmlCSV_WRITE_PATHLast = mstrPATH : .XmlCSV_WRITE_Last = "1"
                .XmlEXCEL_PATH = mstrPATH : .XmlPDF_PATH = mstrPATH : .XmlLOG_PATH = mstrPATH : .XmlLOG = "0"
                .Xml端末Level = "0" : .Xml担当Level = "0" : .XmlメンテMode = "0" : .Xml実行チェック = "False"
                .XmlSuperPassWord = "0" : .XmlPrintNo = "0" : .Xml検索 = "0" : .Xml処理店舗 = "99999"
                .Xmlプリンター = "PRINTER1" : .Xml週開始曜日 = "0" : .XmlTotalPage = "0"
            End With
            psb共通終了()
            Return True
        End Function

        ''' <summary>Writes the terminal settings back.</summary>
        Public Sub psb共通終了()
            Directory.CreateDirectory(Path.GetDirectoryName(mstrIniFile))
            Using sw As New StreamWriter(mstrIniFile, False)
                mserializer.Serialize(sw, Xml初期設定)
            End Using
        End Sub

        ''' <summary>Opens the database that Xmlオラクル names, creating its tables when the file is new.</summary>
        Public Function pfcDBOpen() As Boolean
            Try
                Dim strFile As String = Xml初期設定.Xmlオラクル
                If Not Path.IsPathRooted(strFile) Then strFile = mstrPATH & "\" & strFile
                strFile = Path.GetFullPath(strFile.Replace("\", Path.DirectorySeparatorChar))
                Dim blnNew As Boolean = Not File.Exists(strFile)
                Directory.CreateDirectory(Path.GetDirectoryName(strFile))
                mcnnMate = New OracleConnection("Data Source=" & strFile)
                Using con As New SqliteConnection(mcnnMate.ConnectionString)
                    con.Open()
                    If blnNew Then
                        Using sr As New StreamReader(GetType(mclsCommDB).Assembly.GetManifestResourceStream("schema.sql"))
                            Using cmd As New SqliteCommand(sr.ReadToEnd(), con)
                                cmd.ExecuteNonQuery()
                            End Using
                        End Using
                    End If
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Sub pfcGetSysdate()
            Dim dtb = fncQuery(mcnnMate, "SELECT strftime('%Y%m%d', 'now', 'localtime') AS D, strftime('%H%M%S', 'now', 'localtime') AS T")
            mintSYSDATE = CInt(dtb.Rows(0)("D"))
            mintSYSDATE_Time = CInt(dtb.Rows(0)("T"))
        End Sub

        ''' <summary>Reads message intNo1 into mstrMsg_1.</summary>
        Public Function FncGET_MSG(ByVal intNo1 As Integer, ByVal intNo2 As Integer) As Boolean
            Dim dtb = fncQuery(mcnnMate, "SELECT MSG FROM MSG WHERE MSGNO = @p0", intNo1)
            If dtb.Rows.Count = 0 Then Return False
            mstrMsg_1 = CStr(dtb.Rows(0)("MSG"))
            Return True
        End Function

        ''' <summary>
        ''' Asks for the file to write. Status 0: chosen (mstrCSV_Write_File_Name, and its folder in
        ''' mstrCSV_Write_Path); 1: cancelled; 2: the name does not end with mstrCSV_Write_Filter_Chk;
        ''' 9: the dialog failed.
        ''' </summary>
        Public Sub pfcCSV_Write_Main()
            Try
                Using dlg As New SaveFileDialog
                    dlg.Title = mstrCSV_Write_Title
                    dlg.InitialDirectory = mstrCSV_Write_Path
                    dlg.FileName = mstrCSV_Write_Name
                    dlg.Filter = mstrCSV_Write_Filter
                    dlg.AddExtension = False
                    If gfncShowDialog(dlg) <> DialogResult.OK Then
                        mintCSV_Write_Status = 1
                    ElseIf Not dlg.FileName.EndsWith(mstrCSV_Write_Filter_Chk, StringComparison.OrdinalIgnoreCase) Then
                        mintCSV_Write_Status = 2
                    Else
                        mstrCSV_Write_File_Name = dlg.FileName
                        mstrCSV_Write_Path = Path.GetDirectoryName(dlg.FileName)
                        mintCSV_Write_Status = 0
                    End If
                End Using
            Catch ex As Exception
                mintCSV_Write_Status = 9
            End Try
        End Sub

        ''' <summary>Writes one line in Shift_JIS: a new file when blnAppend is False, else appended.</summary>
        Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strLine As String) As Boolean
            Try
                Using sw As New StreamWriter(mstrCSV_Write_File_Name, blnAppend, System.Text.Encoding.GetEncoding("Shift_JIS"))
                    sw.WriteLine(strLine)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

    End Class
End Namespace
