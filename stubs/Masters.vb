' Stand-ins for the suite's master classes that read data (system, other names, makers,
' products). Each reads the SQLite stand-in through the connection the program handed it.

Namespace clsSYSTM
    Public Class mclsSYSTM
        Inherits mclsMasterBase
        Public Structure SYSTMData
            Public mintKAISYA As Integer
            Public mintHAJIME As Integer
            Public mintSIME As Integer
        End Structure
        Public mudtSYSTM(0) As SYSTMData

        Public Sub subシステム_Clear_All()
            mudtSYSTM(0) = New SYSTMData
        End Sub

        ''' <summary>Reads 期首 (HAJIME) and 締日 (SIME) of the company in mudtSYSTM(0).</summary>
        Public Function fncシステム_get() As Boolean
            Dim dtb = fncQuery(mcnnMate, "SELECT HAJIME, SIME FROM SYSTM WHERE KAISYA = @p0", mudtSYSTM(0).mintKAISYA)
            If dtb.Rows.Count = 0 Then Return False
            mudtSYSTM(0).mintHAJIME = CInt(dtb.Rows(0)("HAJIME"))
            mudtSYSTM(0).mintSIME = CInt(dtb.Rows(0)("SIME"))
            Return True
        End Function
    End Class
End Namespace

Namespace clsSNAME
    Public Class mclsSNAME
        Inherits mclsMasterBase
        Public Structure SNAMEData
            Public mintKAISYA As Integer
            Public mintMAIN As Integer
            Public mlngSUB As Long
            Public mdecVALUE1 As Decimal
        End Structure
        Public mudtSNAME(0) As SNAMEData
        Public mintKaisya As Integer
        Public mintMain As Integer
        Public mlngSub As Long
        Public mstrSname_Name As String = ""

        Private Function fncRow(ByVal intKaisya As Integer, ByVal intMain As Integer, ByVal lngSub As Long) As DataRow
            Dim dtb = fncQuery(mcnnMate, "SELECT NM, VALUE1 FROM SNAME WHERE KAISYA = @p0 AND MAIN = @p1 AND SUB = @p2", intKaisya, intMain, lngSub)
            If dtb.Rows.Count = 0 Then Return Nothing
            Return dtb.Rows(0)
        End Function

        Public Function fncその他名_get() As Boolean
            Dim row = fncRow(mudtSNAME(0).mintKAISYA, mudtSNAME(0).mintMAIN, mudtSNAME(0).mlngSUB)
            If row Is Nothing Then Return False
            mudtSNAME(0).mdecVALUE1 = CDec(row("VALUE1"))
            Return True
        End Function

        Public Function fncSname_Check() As Boolean
            Dim row = fncRow(mintKaisya, mintMain, mlngSub)
            mstrSname_Name = If(row Is Nothing, "", CStr(row("NM")))
            Return row IsNot Nothing
        End Function
    End Class
End Namespace

Namespace clsMAKER
    Public Class mclsMAKER
        Inherits mclsMasterBase
        Public mintKaisya As Integer
        Public mintCd As Integer
        Public mstrMaker_Name As String = ""

        Public Function fncMaker_Check() As Boolean
            Dim dtb = fncQuery(mcnnMate, "SELECT NM FROM MAKER WHERE KAISYA = @p0 AND MAKER = @p1", mintKaisya, mintCd)
            mstrMaker_Name = If(dtb.Rows.Count = 0, "", CStr(dtb.Rows(0)("NM")))
            Return dtb.Rows.Count > 0
        End Function
    End Class
End Namespace

Namespace clsSYOHN
    Public Class mclsSYOHN
        Inherits mclsMasterBase
        Public Structure SYOHNData
            Public mintKAISYA As Integer
            Public mintTENPO As Integer
            Public mlngCD As Long
            Public mstrNM As String
            Public mdecUKIN As Decimal
            Public mdecTEIKA As Decimal
            Public mdecDKIN As Decimal
            Public mintMAKER As Integer
            Public mstrHINBAN As String
            Public mstrCOLOR As String
            Public mintCOLONO As Integer
            Public mstrSSIZE As String
            Public mintSIZENO As Integer
        End Structure
        Public mudtSYOHN(0) As SYOHNData
        Public mintSyohnTenpoLock As Integer
        Public mintKaisya As Integer
        Public mintTenpo As Integer
        Public mlngCd As Long
        Public mstrSyohn_Name As String = ""

        ''' <summary>The store's own product row, else the company-wide row of store 0.</summary>
        Private Function fncRow(ByVal intKaisya As Integer, ByVal intTenpo As Integer, ByVal lngCd As Long) As DataRow
            Dim dtb = fncQuery(mcnnMate, "SELECT * FROM SYOHN WHERE KAISYA = @p0 AND SYOHN = @p1 AND TENPO IN (@p2, 0) ORDER BY TENPO DESC", intKaisya, lngCd, intTenpo)
            If dtb.Rows.Count = 0 Then Return Nothing
            Return dtb.Rows(0)
        End Function

        Public Sub sub商品_Clear_All()
            mudtSYOHN(0) = New SYOHNData
        End Sub

        Public Function fnc商品_get() As Boolean
            Dim row = fncRow(mudtSYOHN(0).mintKAISYA, mudtSYOHN(0).mintTENPO, mudtSYOHN(0).mlngCD)
            If row Is Nothing Then Return False
            With mudtSYOHN(0)
                .mstrNM = CStr(row("NM"))
                .mdecUKIN = CDec(row("UKIN"))
                .mdecTEIKA = CDec(row("TEIKA"))
                .mdecDKIN = CDec(row("DKIN"))
                .mintMAKER = CInt(row("MAKER"))
                .mstrHINBAN = CStr(row("HINBAN"))
                .mstrCOLOR = CStr(row("COLOR"))
                .mintCOLONO = CInt(row("COLONO"))
                .mstrSSIZE = CStr(row("SSIZE"))
                .mintSIZENO = CInt(row("SIZENO"))
            End With
            Return True
        End Function

        Public Function fncSyohn_Check() As Boolean
            Dim row = fncRow(mintKaisya, mintTenpo, mlngCd)
            mstrSyohn_Name = If(row Is Nothing, "", CStr(row("NM")))
            Return row IsNot Nothing
        End Function
    End Class
End Namespace
