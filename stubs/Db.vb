' Stand-in for the suite's database access: the Oracle server can't be had, so the stand-ins
' reach a SQLite file (Mono.Data.Sqlite) whose path the program's OracleConnection carries in
' its ConnectionString.
Imports System.Data.OracleClient
Imports Mono.Data.Sqlite

Public Module modDb

    ''' <summary>Runs one parameterised query on the database behind cnn and returns its rows.</summary>
    Public Function fncQuery(ByVal cnn As OracleConnection, ByVal strSql As String, ParamArray ByVal objPara() As Object) As DataTable
        Dim dtb As New DataTable
        Using con As New SqliteConnection(cnn.ConnectionString)
            con.Open()
            Using cmd As New SqliteCommand(strSql, con)
                For i As Integer = 0 To objPara.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, objPara(i))
                Next
                Using rdr = cmd.ExecuteReader()
                    For i As Integer = 0 To rdr.FieldCount - 1
                        dtb.Columns.Add(rdr.GetName(i), rdr.GetFieldType(i))
                    Next
                    Dim objRow(rdr.FieldCount - 1) As Object
                    While rdr.Read()
                        rdr.GetValues(objRow)
                        dtb.Rows.Add(objRow)
                    End While
                End Using
            End Using
        End Using
        Return dtb
    End Function

    ''' <summary>Reads a two-column name table (code, NM) keyed by its code.</summary>
    Public Function fncNameTable(ByVal cnn As OracleConnection, ByVal strTable As String, ByVal intKaisya As Integer) As DataTable
        Dim dtb As DataTable = fncQuery(cnn, "SELECT " & strTable & ", NM FROM " & strTable & " WHERE KAISYA = @p0", intKaisya)
        dtb.PrimaryKey = New DataColumn() {dtb.Columns(0)}
        Return dtb
    End Function

End Module

''' <summary>What every master class of the suite is handed: the connection and the common module.</summary>
Public MustInherit Class mclsMasterBase
    Public mcnnMate As OracleConnection
    Public mobjcommDB As clsCommDB.mclsCommDB
End Class

Namespace clsTENPO
    Public Class mclsTENPO : Inherits mclsMasterBase : End Class
End Namespace
Namespace clsDBNRI
    Public Class mclsDBNRI : Inherits mclsMasterBase : End Class
End Namespace
Namespace clsBUNRI
    Public Class mclsBUNRI : Inherits mclsMasterBase : End Class
End Namespace
Namespace clsBUMON
    Public Class mclsBUMON : Inherits mclsMasterBase : End Class
End Namespace
Namespace clsREGMF
    Public Class mclsREGMF : Inherits mclsMasterBase : End Class
End Namespace
Namespace clsTANTO
    Public Class mclsTANTO : Inherits mclsMasterBase : End Class
End Namespace
Namespace clsSIIRE
    Public Class mclsSIIRE : Inherits mclsMasterBase : End Class
End Namespace
Namespace clsKMF
    Public Class mclsKMF : Inherits mclsMasterBase : End Class
End Namespace
Namespace clsCLASS
    Public Class mclsCLASS : Inherits mclsMasterBase : End Class
End Namespace
Namespace frmMASTER_GET
    Public Class mfrmMASTER_GET
        Public mcnnMate As OracleConnection
    End Class
End Namespace
Namespace NnsTextBox
    Public Class NnsTextBox : Inherits TextBox : End Class
End Namespace
Namespace cls共通
    Public Class mFrmPassWord : End Class
End Namespace
