''' <summary>
''' Holds the program-wide state shared by the forms and classes: configuration-style
''' gintIni/gstrIni fields, shared master-data class instances, the two form instances, DataTables,
''' parameter arrays for those forms, and integer codes for print items and function keys. The
''' functions at the end turn codes into display text. The name lookups search the primary-keyed
''' tables held on gFrmプリント範囲, while the product helpers go through gobjSyohn. FncHINCOSI_GET and
''' gFnc商品情報取得 load a product into gobjSyohn.mudtSYOHN(0), and FncHINBAN_GET, FncCOLOR_GET,
''' FncSIZE_GET and FncMAKER_GET read whatever that slot last held, so they need such a load first.
''' gFnc商品情報取得 also caches results in gdtbSyohn_Sub and reports prices through gintUkin, gintTEIKA
''' and gdecDKIN.
''' </summary>
Module ModTR2147_Main
    Public gstrName As String = "NNS_MATE"
    Public gstrVER As String = ""
    Public gstrPGMID As String = "TR2147"
#Region "---------------【テーブルオブジェクト】---------------"
    ''' <summary>
    ''' Created here without a connection string; nothing in this module opens or configures it.
    ''' </summary>
    Public mcnnMate As New System.Data.OracleClient.OracleConnection

    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long
    Public gintIni複数起動 As Integer
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String
    Public gintIni週開始曜日 As Integer
    Public gintIniTotalPage As Integer
    Public gintSyohnTenpoLock As Integer
    Public gintSENMON As Integer
    Public gintColor_Select As Integer
    Public gintSize_Select As Integer
    Public gstrAPL_PATH As String
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer
    Public gint期首 As Integer
    Public gint締日 As Integer
    Public gintPrintType As Integer

    Public gblnItemTenpo As Boolean
    Public gblnAllTenpo As Boolean
    ''' <summary>
    ''' UriData is a Structure, so assigning this field to a local makes a copy, and changes to that
    ''' copy do not reach gItemData.
    ''' </summary>
    Public gItemData As UriData
    Public gHeaderTitle As String
    Public gintRbnFlag As Integer
    Public gstrPrinterNm As String
    Public gHandle As IntPtr
    Public mblnFromTo As Boolean
    Public gintRituType As Integer
    Public gint推移Type As Integer
    Public gint小計Type As Integer
    Public gintDate_Max As Integer
    ''' <summary>
    ''' Output fields of gFnc商品情報取得: each call resets them to 0 and then fills them from the product
    ''' master or from the gdtbSyohn_Sub cache, so a product that is not found leaves all three at
    ''' 0.
    ''' </summary>
    Public gintUkin As Integer
    Public gintTEIKA As Integer
    Public gdecDKIN As Decimal

    Structure UriData
        Public intTENPO As Integer
        Public intSUB As Integer
        Public lngSYOHN As Long
        Public decKosu As Decimal
        Public decUrkei As Decimal
        Public decYosan As Decimal
    End Structure
    '全体使用クラス 
    Public gobjCommDB As New clsCommDB.mclsCommDB 'タブコントロールテーブル処理クラス
    Public gobjTenpo As New clsTENPO.mclsTENPO '店舗名クラス
    Public gobjDbnri As New clsDBNRI.mclsDBNRI '大分類クラス
    Public gobjBunri As New clsBUNRI.mclsBUNRI '分類クラス
    Public gobjBumon As New clsBUMON.mclsBUMON '部門クラス
    Public gobjRegmf As New clsREGMF.mclsREGMF 'レジ取得クラス
    Public gobjSystm As New clsSYSTM.mclsSYSTM 'タブコントロールテーブル処理クラス
    Public gobjTanto As New clsTANTO.mclsTANTO '担当者クラス
    Public gobjSiire As New clsSIIRE.mclsSIIRE '取引先クラス
    Public gobjMaker As New clsMAKER.mclsMAKER 'メーカークラス
    Public gobjSyohn As New clsSYOHN.mclsSYOHN '商品マスタ
    Public gobjKmf As New clsKMF.mclsKMF '委託先マスタ
    Public gobjClass As New clsCLASS.mclsCLASS 'クラスマスタ

    Public gobjSNAME As New clsSNAME.mclsSNAME '名称取得
    Public gobjPassWord As New cls共通.mFrmPassWord

    Public gobj日付管理 As New cls共通.mCls日付管理
#End Region

#Region "---------------【Formオブジェクト】---------------"
    '参照用
    Public gFrmMs_Get As New frmMASTER_GET.mfrmMASTER_GET

    Public gFrm集計明細 As New Frm集計明細.mFrm集計明細
    Public gFrmプリント範囲 As New Frmプリント範囲.mFrmプリント範囲

    ''' <summary>
    ''' The same four output modes appear with both prefixes; every channel of the gcolB colors is
    ''' 190 or above, so they are paler than their gcolF partners, e.g. 表示 is (40,255,40) against
    ''' (190,255,190).
    ''' </summary>
    Public gcolF表示 As Color = Color.FromArgb(40, 255, 40)
    Public gcolF即印字 As Color = Color.FromArgb(255, 130, 0)
    Public gcolFＰＤＦ As Color = Color.FromArgb(255, 0, 130)
    Public gcolFＣＳＶ As Color = Color.FromArgb(0, 130, 255)
    Public gcolB表示 As Color = Color.FromArgb(190, 255, 190)
    Public gcolB即印字 As Color = Color.FromArgb(255, 255, 190)
    Public gcolBＰＤＦ As Color = Color.FromArgb(255, 190, 255)
    Public gcolBＣＳＶ As Color = Color.FromArgb(190, 255, 255)

#End Region

#Region "---------------【ADOオブジェクト】-------------------"
    Public gdtbMain As New DataTable
    Public gintRbnFlag1 As Integer = 0
    Public gintRbnFlag2 As Integer = 0
    Public gintRbnFlag3 As Integer = 0

    ''' <summary>
    ''' These tables belong to the module; the name lookup functions below search the tables of the
    ''' same names on gFrmプリント範囲, not these.
    ''' </summary>
    Public gdtbTenpo As New DataTable            '店舗名クラス
    Public gdtbDbnri As New DataTable            '大分類クラス
    Public gdtbBunri As New DataTable            '分類クラス
    Public gdtbBumon As New DataTable            '部門クラス
    Public gdtbSiire As New DataTable            '取引先クラス
    Public gdtbMaker As New DataTable            'メーカークラス
    Public gdtbTanto As New DataTable            '担当者クラス
    Public gdtbSyohn As New DataTable            '商品マスタ
    Public gdtbKmf As New DataTable            '委託先マスタ
    Public gdtbClass As New DataTable            'クラスマスタ

    ''' <summary>
    ''' Product cache for gFnc商品情報取得, searched on (TENPO, SYOHN) and filled with NAME, UKIN, TEIKA
    ''' and DKIN; it needs those columns and a two-column primary key before the first call, or
    ''' Rows.Find throws.
    ''' </summary>
    Public gdtbSyohn_Sub As New DataTable  '商品マスタ

    ''' <summary>
    ''' VB array bounds are upper indices, so these arrays hold 21, 13, 51 and 6 elements, counting
    ''' index 0.
    ''' </summary>
    Public gPara基本明細(20) As Frm集計明細.mFrm集計明細.基本項目
    Public gpara明細明細(12) As Frm集計明細.mFrm集計明細.明細項目
    Public gpara取得明細(50) As Frm集計明細.mFrm集計明細.取得項目
    Public gparaソート明細(5) As Frm集計明細.mFrm集計明細.ソート項目
    Public gudtCommandData(5) As Frmプリント範囲.mFrmプリント範囲.Command項目
    ''' <summary>
    ''' Upper bound 4 gives five elements, indices 0 to 4, which covers the C_ヘッダー1 to C_ヘッダー4
    ''' values.
    ''' </summary>
    Public gudt帳票ヘッダー項目Data(4) As 帳票ヘッダー項目
    Public gudtチェックボックス項目Data(3) As Frmプリント範囲.mFrmプリント範囲.チェックボックス項目
    Public gudtラジオボックス項目Data(3) As Frmプリント範囲.mFrmプリント範囲.チェックボックス項目
    Public gudt項目Data(25) As Frmプリント範囲.mFrmプリント範囲.項目

    Structure 帳票ヘッダー項目
        Public mstrHeaderNm1 As String
        Public mstrHeaderNm2 As String
        Public mstrHeaderNm3 As String
        Public mstrHeaderNm4 As String
        Public mstrHeaderNm5 As String
        Public mstrHeaderNm6 As String
        Public mstrHeaderNm7 As String
        Public mstrHeaderNm8 As String
        Public mstrHeaderNm9 As String
        Public mstrHeaderNm10 As String
        Public mstrHeaderNm11 As String
        Public mstrHeaderNm12 As String
        Public mstrHeaderNm13 As String
        Public mstrHeaderNm14 As String
        Public mstrHeaderNm15 As String
        Public mstrHeaderNm16 As String
        Public mstrHeaderNm17 As String
        Public mstrHeaderNm18 As String
        Public mstrHeaderNm19 As String
        Public mstrHeaderNm20 As String
        Public mstrHeaderNm21 As String
        Public mstrHeaderNm22 As String
        Public mstrHeaderNm23 As String
        Public mstrHeaderNm24 As String
        Public mstrHeaderNm25 As String
        Public mstrHeaderNm26 As String
        Public mstrHeaderNm27 As String
        Public mstrHeaderNm28 As String
        Public mstrHeaderNm29 As String
        Public mstrHeaderNm30 As String
    End Structure

    ''' <summary>
    ''' A separate instance of the same class as gobj日付管理; state set on one object is not seen
    ''' through the other.
    ''' </summary>
    Public g日付管理 As New cls共通.mCls日付管理

    Structure DateHani
        Public intDate_S As Integer
        Public intDate_E As Integer
        Public strDate As String
    End Structure
    ''' <summary>
    ''' Upper bound 12 gives 13 DateHani entries, indices 0 to 12.
    ''' </summary>
    Public gudtDataHani(12) As DateHani

    ''' <summary>
    ''' Fields declared with Dim inside a Structure are Public, so strFrom and strTo can be reached
    ''' from outside.
    ''' </summary>
    Public Structure FromToData
        Dim strFrom As String
        Dim strTo As String
    End Structure

#End Region

#Region "---------------【プリント項目】-------------------"
    ''' <summary>
    ''' Item codes run 1 to 19 without gaps, then 20 to 23 below; C_担当者変更 = 91 falls outside that
    ''' run and has no F or T partner.
    ''' </summary>
    Public Const C_店舗 As Integer = 1
    Public Const C_年月 As Integer = 2
    Public Const C_日付 As Integer = 3
    Public Const C_大分 As Integer = 4
    Public Const C_分類 As Integer = 5
    Public Const C_部門 As Integer = 6
    Public Const C_仕入先 As Integer = 7
    Public Const C_メーカー As Integer = 8
    Public Const C_商品 As Integer = 9
    Public Const C_得意先 As Integer = 10
    Public Const C_担当者 As Integer = 11
    Public Const C_担当者変更 As Integer = 91
    Public Const C_クラス As Integer = 12
    Public Const C_委託 As Integer = 13
    Public Const C_レポート As Integer = 14
    Public Const C_レジ As Integer = 15
    Public Const C_品番 As Integer = 16
    Public Const C_カラー As Integer = 17
    Public Const C_サイズ As Integer = 18
    Public Const C_季節 As Integer = 19

    Public Const C_年月日 As Integer = 20
    Public Const C_年月日２ As Integer = 21
    Public Const C_年月日３ As Integer = 22
    Public Const C_年月日４ As Integer = 23

    ''' <summary>
    ''' Each From code is 2n - 1 for item code n, e.g. C_商品 = 9 gives C_商品F = 17 and C_年月日４ = 23
    ''' gives 45.
    ''' </summary>
    Public Const C_店舗F As Integer = 1
    Public Const C_年月F As Integer = 3
    Public Const C_日付F As Integer = 5
    Public Const C_大分F As Integer = 7
    Public Const C_分類F As Integer = 9
    Public Const C_部門F As Integer = 11
    Public Const C_仕入先F As Integer = 13
    Public Const C_メーカーF As Integer = 15
    Public Const C_商品F As Integer = 17
    Public Const C_得意先F As Integer = 19
    Public Const C_担当者F As Integer = 21
    Public Const C_クラスF As Integer = 23
    Public Const C_委託F As Integer = 25
    Public Const C_レポートF As Integer = 27
    Public Const C_レジF As Integer = 29
    Public Const C_品番F As Integer = 31
    Public Const C_カラーF As Integer = 33
    Public Const C_サイズF As Integer = 35
    Public Const C_季節F As Integer = 37

    Public Const C_年月日F As Integer = 39
    Public Const C_年月日２F As Integer = 41
    Public Const C_年月日３F As Integer = 43
    Public Const C_年月日４F As Integer = 45

    ''' <summary>
    ''' Each To code is 2n, one past its From code, e.g. C_商品T = 18 and C_年月日４T = 46.
    ''' </summary>
    Public Const C_店舗T As Integer = 2
    Public Const C_年月T As Integer = 4
    Public Const C_日付T As Integer = 6
    Public Const C_大分T As Integer = 8
    Public Const C_分類T As Integer = 10
    Public Const C_部門T As Integer = 12
    Public Const C_仕入先T As Integer = 14
    Public Const C_メーカーT As Integer = 16
    Public Const C_商品T As Integer = 18
    Public Const C_得意先T As Integer = 20
    Public Const C_担当者T As Integer = 22
    Public Const C_クラスT As Integer = 24
    Public Const C_委託T As Integer = 26
    Public Const C_レポートT As Integer = 28
    Public Const C_レジT As Integer = 30
    Public Const C_品番T As Integer = 32
    Public Const C_カラーT As Integer = 34
    Public Const C_サイズT As Integer = 36
    Public Const C_季節T As Integer = 38

    Public Const C_年月日T As Integer = 40
    Public Const C_年月日２T As Integer = 42
    Public Const C_年月日３T As Integer = 44
    Public Const C_年月日４T As Integer = 46

    Public Const C_チェック1 As Integer = 1
    Public Const C_チェック2 As Integer = 2

    Public Const C_ラジオ1 As Integer = 1
    Public Const C_ラジオ2 As Integer = 2
    Public Const C_ラジオ3 As Integer = 3

    Public Const C_ヘッダー1 As Integer = 1
    Public Const C_ヘッダー2 As Integer = 2
    Public Const C_ヘッダー3 As Integer = 3
    Public Const C_ヘッダー4 As Integer = 4

    Public Const C_基本 As Integer = 0
    Public Const C_バラ As Integer = 1

#End Region

#Region "---------------【ファンクションキー】-------------------"
    ''' <summary>
    ''' Function-key codes are not contiguous; only these nine values are defined.
    ''' </summary>
    Public Const C_F終了 As Integer = 1
    Public Const C_F中止 As Integer = 3
    Public Const C_F印刷 As Integer = 5
    Public Const C_F即印刷 As Integer = 6
    Public Const C_FＰＤＦ As Integer = 7
    Public Const C_FＣＳＶ As Integer = 8
    Public Const C_F実行 As Integer = 12
    Public Const C_F担当 As Integer = 13
    Public Const C_F設定 As Integer = 17
#End Region

    ''' <summary>
    ''' Looks intCd up by primary key in gFrmプリント範囲.gdtbTenpo and returns its NM column, or "" when
    ''' no row matches; that table needs a single-column primary key or Rows.Find throws.
    ''' </summary>
    Public Function gFnc店舗名称取得(ByVal intCd As Integer) As String
        Dim DR As DataRow
        Dim strSearchKey(0) As Object
        Dim strAns As String = ""
        '-- 店舗名称  
        '-- intCd  --店舗番号
        strSearchKey(0) = intCd
        DR = gFrmプリント範囲.gdtbTenpo.Rows.Find(strSearchKey)
        If DR Is Nothing Then
            '--Nop
        Else
            strAns = DR.Item("NM")
        End If
        Return strAns

    End Function

    ''' <summary>
    ''' Same lookup as gFnc店舗名称取得, run against gFrmプリント範囲.gdtbBumon.
    ''' </summary>
    Public Function gFnc部門名称取得(ByVal intCd As Integer) As String
        Dim DR As DataRow
        Dim strSearchKey(0) As Object
        Dim strAns As String = ""

        '-- 部門名称  
        '-- intCd  --部門番号
        strSearchKey(0) = intCd
        DR = gFrmプリント範囲.gdtbBumon.Rows.Find(strSearchKey)
        If DR Is Nothing Then
            '--Nop
        Else
            strAns = DR.Item("NM")
        End If
        Return strAns

    End Function
    ''' <summary>
    ''' Same lookup pattern, against gFrmプリント範囲.gdtbBunri; an unknown code returns "".
    ''' </summary>
    Public Function gFnc分類名称取得(ByVal intCd As Integer) As String
        Dim DR As DataRow
        Dim strSearchKey(0) As Object
        Dim strAns As String = ""

        '-- 分類名称  
        '-- intCd  --分類番号
        strSearchKey(0) = intCd
        DR = gFrmプリント範囲.gdtbBunri.Rows.Find(strSearchKey)
        If DR Is Nothing Then
            '--Nop
        Else
            strAns = DR.Item("NM")
        End If
        Return strAns

    End Function
    ''' <summary>
    ''' Same lookup pattern, against gFrmプリント範囲.gdtbMaker; unlike FncMAKER_GET it does not touch
    ''' gobjMaker.
    ''' </summary>
    Public Function gFncメーカ名称取得(ByVal intCd As Integer) As String
        Dim DR As DataRow
        Dim strSearchKey(0) As Object
        Dim strAns As String = ""

        '-- メーカー名称  
        '-- intCd  --メーカー番号
        strSearchKey(0) = intCd
        DR = gFrmプリント範囲.gdtbMaker.Rows.Find(strSearchKey)
        If DR Is Nothing Then
            '--Nop
        Else
            strAns = DR.Item("NM")
        End If
        Return strAns

    End Function
    ''' <summary>
    ''' Same lookup pattern, against gFrmプリント範囲.gdtbClass.
    ''' </summary>
    Public Function gFncクラス名称取得(ByVal intCd As Integer) As String
        Dim DR As DataRow
        Dim strSearchKey(0) As Object
        Dim strAns As String = ""

        '-- クラス名称  
        '-- intCd  --クラス番号
        strSearchKey(0) = intCd
        DR = gFrmプリント範囲.gdtbClass.Rows.Find(strSearchKey)
        If DR Is Nothing Then
            '--Nop
        Else
            strAns = DR.Item("NM")
        End If
        Return strAns

    End Function

    ''' <summary>
    ''' Reads the name through fncSyohn_Check and mstrSyohn_Name on gobjSyohn, not through
    ''' fnc商品_get, and does not map store 99999 to 0; returns "" when the check fails.
    ''' </summary>
    Public Function gFnc商品名称取得(ByVal intTenpo As Integer, ByVal lngJan As Long) As String
        Dim P_cls商品 As clsSYOHN.mclsSYOHN = gobjSyohn
        Dim strAns As String = ""

        P_cls商品.mintKaisya = gintIni会社
        P_cls商品.mintTenpo = intTenpo
        P_cls商品.mlngCd = lngJan

        '-- 商品マスタの取得 
        If P_cls商品.fncSyohn_Check = True Then
            strAns = P_cls商品.mstrSyohn_Name
        End If

        ' Clears only the local reference; gobjSyohn itself keeps whatever the check loaded.
        P_cls商品 = Nothing

        Return strAns
    End Function

    ''' <summary>
    ''' Loads the product into gobjSyohn.mudtSYOHN(0) and joins part number, color and size as
    ''' fixed-width fields of 15, 10 and 10 bytes with single spaces, 37 bytes in all; returns ""
    ''' when the load fails.
    ''' </summary>
    Public Function FncHINCOSI_GET(ByVal intTenpo As Integer, ByVal lngJAN As Long) As String

        Dim P_cls商品 As clsSYOHN.mclsSYOHN = gobjSyohn
        Dim strAns As String = ""

        ' 99999 is read as store 0 here, the same mapping gFnc商品情報取得 uses.
        If intTenpo = 99999 Then intTenpo = 0

        P_cls商品.sub商品_Clear_All()
        P_cls商品.mudtSYOHN(0).mintKAISYA = gintIni会社
        P_cls商品.mudtSYOHN(0).mintTENPO = intTenpo
        P_cls商品.mudtSYOHN(0).mlngCD = lngJAN

        '-- 商品マスタの取得 
        If P_cls商品.fnc商品_get() = True Then
            ' Padding with as many spaces as the width and then cutting to the width gives a
            ' fixed-width field, e.g. "AB12" becomes 19 bytes and is cut to "AB12" plus 11 spaces;
            ' a field ending in a split double-byte character comes out one byte short.
            strAns = strAns & Fncバイトカット(FncHINBAN_GET() & "               ", 15)
            strAns = strAns & " " & Fncバイトカット(FncCOLOR_GET() & "          ", 10)
            strAns = strAns & " " & Fncバイトカット(FncSIZE_GET() & "          ", 10)
        End If

        ' gobjSyohn still holds this product in mudtSYOHN(0), so FncMAKER_GET can read its maker
        ' code after this returns.
        P_cls商品 = Nothing

        Return strAns
    End Function

    ''' <summary>
    ''' Takes the maker code from the product last loaded into gobjSyohn.mudtSYOHN(0), so a load
    ''' must come first; a code of 0 or less returns "" without a lookup.
    ''' </summary>
    Public Function FncMAKER_GET() As String

        Dim P_cls商品 As clsSYOHN.mclsSYOHN = gobjSyohn
        Dim strAns As String = ""

        If P_cls商品.mudtSYOHN(0).mintMAKER > 0 Then
            gobjMaker.mintKaisya = gintIni会社
            gobjMaker.mintCd = P_cls商品.mudtSYOHN(0).mintMAKER
            If gobjMaker.fncMaker_Check = True Then
                strAns = gobjMaker.mstrMaker_Name
            End If
        End If
        Return strAns
    End Function

    ''' <summary>
    ''' Returns the part number of the product last loaded into mudtSYOHN(0), without padding or
    ''' trimming.
    ''' </summary>
    Public Function FncHINBAN_GET() As String

        Dim P_cls商品 As clsSYOHN.mclsSYOHN = gobjSyohn
        Dim strAns As String = ""
        strAns = P_cls商品.mudtSYOHN(0).mstrHINBAN
        Return strAns
    End Function

    ''' <summary>
    ''' When gintColor_Select is 1, returns the color text stored on the product; any other value
    ''' resolves mintCOLONO through gobjSNAME with main code 8, returning "" when the number is 0 or
    ''' less or the lookup fails.
    ''' </summary>
    Public Function FncCOLOR_GET() As String

        Dim P_cls商品 As clsSYOHN.mclsSYOHN = gobjSyohn
        Dim strAns As String = ""

        If gintColor_Select = 1 Then
            strAns = P_cls商品.mudtSYOHN(0).mstrCOLOR
        Else
            If P_cls商品.mudtSYOHN(0).mintCOLONO > 0 Then
                gobjSNAME.mintKaisya = gintIni会社
                gobjSNAME.mintMain = 8
                gobjSNAME.mlngSub = P_cls商品.mudtSYOHN(0).mintCOLONO
                If gobjSNAME.fncSname_Check() = True Then
                    strAns = gobjSNAME.mstrSname_Name
                End If
            End If
        End If
        Return strAns
    End Function

    ''' <summary>
    ''' Mirrors FncCOLOR_GET, driven by gintSize_Select and mintSIZENO, with main code 6 for the
    ''' gobjSNAME lookup.
    ''' </summary>
    Public Function FncSIZE_GET() As String

        Dim P_cls商品 As clsSYOHN.mclsSYOHN = gobjSyohn
        Dim strAns As String = ""

        If gintSize_Select = 1 Then
            strAns = P_cls商品.mudtSYOHN(0).mstrSSIZE
        Else
            If P_cls商品.mudtSYOHN(0).mintSIZENO > 0 Then
                gobjSNAME.mintKaisya = gintIni会社
                gobjSNAME.mintMain = 6
                gobjSNAME.mlngSub = P_cls商品.mudtSYOHN(0).mintSIZENO
                If gobjSNAME.fncSname_Check() = True Then
                    strAns = gobjSNAME.mstrSname_Name
                End If
            End If
        End If
        Return strAns
    End Function

    ''' <summary>
    ''' Cuts strDATA to at most intBYTE bytes in Shift_JIS, where ASCII characters take one byte and
    ''' full-width Japanese characters take two.
    ''' </summary>
    Private Function Fncバイトカット(ByVal strDATA As String, ByVal intBYTE As Integer) As String

        Dim intLenB As Integer
        Dim strAns As String = ""
        Dim clsEncode As System.Text.Encoding
        clsEncode = System.Text.Encoding.GetEncoding("Shift_JIS")

        ' In VB, comparing a string with Nothing is also true for "", so an empty or missing input
        ' returns "".
        If strDATA = Nothing Then

        Else
            '半角・全角混じりでの文字数カウント（ＯＫバイト）
            intLenB = clsEncode.GetByteCount(strDATA)
            If intLenB <= intBYTE Then
                strAns = strDATA
            Else
                ' E.g. "ABCあ" is 5 bytes and intBYTE is 4: decoding the first 4 bytes splits あ,
                ' and if the decoded text ends in "・" the code decodes only 3 bytes, giving "ABC".
                Dim btPrintItem() As Byte = clsEncode.GetBytes(strDATA)
                strAns = clsEncode.GetString(btPrintItem, 0, intBYTE)
                If strAns.EndsWith("・") = True Then
                    strAns = clsEncode.GetString(btPrintItem, 0, intBYTE - 1)
                End If
            End If
        End If

        Return strAns

    End Function

    ''' <summary>
    ''' Shows message (intMsg1, intMsg2) in the function-key panel; if the message is not found, the
    ''' previous text remains. The message line is redrawn and the panel refreshed either way.
    ''' </summary>
    Public Sub SubMSG_Display_1(ByVal intMsg1 As Integer, ByVal intMsg2 As Integer)

        With gobjCommDB
            If .FncGET_MSG(intMsg1, intMsg2) = True Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With

        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        gFrmプリント範囲.CntFP.Refresh()


    End Sub

    ''' <summary>
    ''' Returns the product name for (store, code) and fills gintUkin, gintTEIKA and gdecDKIN. It
    ''' checks the gdtbSyohn_Sub cache first and reads the product master only on a miss; master
    ''' reads are then cached.
    ''' </summary>
    Public Function gFnc商品情報取得(ByVal intTenpo As Integer, ByVal lngCd As Long) As String

        Dim DR As DataRow
        Dim strSearchKey(1) As Object
        Dim strAns As String = ""

        ' Store 99999 shares the store-0 cache key, e.g. a call with (99999, 4901) finds the row
        ' seeded by an earlier (3, 4901) read without querying the master.
        If intTenpo = 99999 Then intTenpo = 0

        '-- 商品名称  
        '-- lngCd  --商品番号
        strSearchKey(0) = intTenpo
        strSearchKey(1) = lngCd

        ' Reset before the lookup, so a product not found in either place reports zero prices.
        gintUkin = 0
        gintTEIKA = 0
        gdecDKIN = 0

        DR = gdtbSyohn_Sub.Rows.Find(strSearchKey)
        If DR Is Nothing Then

            Dim P_cls商品 As clsSYOHN.mclsSYOHN = gobjSyohn

            P_cls商品.sub商品_Clear_All()
            P_cls商品.mudtSYOHN(0).mintKAISYA = gintIni会社
            P_cls商品.mudtSYOHN(0).mintTENPO = intTenpo
            P_cls商品.mudtSYOHN(0).mlngCD = lngCd

            '-- 商品マスタの取得 
            If P_cls商品.fnc商品_get() = True Then
                strAns = P_cls商品.mudtSYOHN(0).mstrNM
                gintUkin = P_cls商品.mudtSYOHN(0).mdecUKIN
                gintTEIKA = P_cls商品.mudtSYOHN(0).mdecTEIKA
                ' CInt rounds to a whole number, with halves going to the nearest even number, so
                ' gdecDKIN holds no fraction even though it is Decimal.
                gdecDKIN = CInt(P_cls商品.mudtSYOHN(0).mdecDKIN)

                DR = gdtbSyohn_Sub.NewRow
                DR.Item("TENPO") = intTenpo
                DR.Item("SYOHN") = lngCd
                DR.Item("NAME") = P_cls商品.mudtSYOHN(0).mstrNM
                DR.Item("UKIN") = P_cls商品.mudtSYOHN(0).mdecUKIN
                DR.Item("TEIKA") = P_cls商品.mudtSYOHN(0).mdecTEIKA
                DR.Item("DKIN") = P_cls商品.mudtSYOHN(0).mdecDKIN
                gdtbSyohn_Sub.Rows.Add(DR)

                ' A store-specific read also seeds a store-0 row when none exists, carrying the
                ' name and the three prices, so that store-total rows (99999) print them too.
                If intTenpo > 0 Then

                    strSearchKey(0) = 0
                    strSearchKey(1) = lngCd
                    DR = gdtbSyohn_Sub.Rows.Find(strSearchKey)
                    If DR Is Nothing Then
                        DR = gdtbSyohn_Sub.NewRow
                        DR.Item("TENPO") = 0
                        DR.Item("SYOHN") = lngCd
                        DR.Item("NAME") = P_cls商品.mudtSYOHN(0).mstrNM
                        DR.Item("UKIN") = P_cls商品.mudtSYOHN(0).mdecUKIN
                        DR.Item("TEIKA") = P_cls商品.mudtSYOHN(0).mdecTEIKA
                        DR.Item("DKIN") = P_cls商品.mudtSYOHN(0).mdecDKIN
                        gdtbSyohn_Sub.Rows.Add(DR)
                    End If


                End If

            End If

            P_cls商品 = Nothing

        Else
            ' Cache hit: values come from the row, and gobjSyohn is not touched, so mudtSYOHN(0)
            ' may still hold a different product.
            strAns = DR.Item("NAME")
            gintUkin = DR.Item("UKIN")
            gintTEIKA = DR.Item("TEIKA")
            gdecDKIN = CInt(DR.Item("DKIN"))
        End If

        Return strAns
    End Function

End Module
