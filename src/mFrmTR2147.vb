' Builds a per-product sales trend report by month, driven from the shared range form gFrmプリント範囲.
' Load opens or borrows the database connection, hands it and gobjCommDB to every helper object,
' reads settings and the screen definition XML (writing a default one when missing), and creates
' the result tables. Shown sets up the range form, wires its events and shows it modally, so this
' form lives only as long as that dialog. A function key arrives in gFrmプリント範囲_Out, which
' validates the input, builds monthly ranges, runs gFrm集計明細 once per month into gdtbMain, ranks
' and trims the rows, then displays, prints, writes PDF or writes CSV.
Option Explicit On

Imports System.Data.OracleClient
Imports System.Xml.Serialization
Imports cls共通
Imports Frm集計明細

''' <summary>
''' The form holds little state of its own: results, date ranges and item definitions live in
''' globals such as gdtbMain, gudtDataHani, gintDate_Max and gudt項目Data. The range form and the
''' detail form read and write those same globals.
''' </summary>
Public Class mFrmTR2147

#Region "定数定義"

    '-- FKey定数
    Private Const C_F終了 = 1
    ''' <summary>
    ''' Function-key numbers index the footer arrays of CntFP and the Fkey array, and gFrmプリント範囲_Out
    ''' receives them as e. Slots 13 and 17 lie past the twelve plain keys; Shown labels them "F1 "
    ''' and "F5 ", inside the 24 slots it copies into Fkey.
    ''' </summary>
    Private Const C_F中止 = 3
    Private Const C_F印刷 = 5
    Private Const C_F即印刷 = 6
    Private Const C_FＰＤＦ = 7
    Private Const C_FＣＳＶ = 8
    Private Const C_F実行 = 12
    Private Const C_F担当 = 13
    Private Const C_F設定 = 17

    '-- 項目定数
    Private Const C_店舗 = 1
    ''' <summary>
    ''' Item numbers index gudt項目Data, which subXml_to_項目Data fills in the same order from the XML
    ''' records. Index 0 (C_基本) holds the title record, and its mstrMemo1 supplies the report title.
    ''' </summary>
    Private Const C_年月 = 2
    Private Const C_日付 = 3
    Private Const C_大分 = 4
    Private Const C_分類 = 5
    Private Const C_部門 = 6
    Private Const C_仕入先 = 7
    Private Const C_メーカー = 8
    Private Const C_商品 = 9
    Private Const C_得意先 = 10
    Private Const C_担当者 = 11
    Private Const C_担当者変更 = 91      'ＤＢなし
    Private Const C_クラス = 12
    Private Const C_委託 = 13
    Private Const C_レポート = 14
    Private Const C_レジ = 15
    'チェックボックス
    Private Const C_チェック1 = 1
    ''' <summary>
    ''' These checkbox group numbers index gudtチェックボックス項目Data. Group 1 carries the 個別店舗 and 店舗合計
    ''' boxes that decide which result rows are built.
    ''' </summary>
    Private Const C_チェック2 = 2
    'ラジオボックス
    Private Const C_ラジオ1 = 1
    ''' <summary>
    ''' These radio group numbers index gudtラジオボックス項目Data. Group 2 chooses the period mode that
    ''' gintRbnFlag2 and sub日付範囲_Set act on.
    ''' </summary>
    Private Const C_ラジオ2 = 2
    Private Const C_ラジオ3 = 3
    '帳票ヘッダー
    Private Const C_ヘッダー1 = 1
    ''' <summary>
    ''' These header numbers index gudt帳票ヘッダー項目Data. Only header 1 feeds the CSV column titles.
    ''' </summary>
    Private Const C_ヘッダー2 = 2
    Private Const C_ヘッダー3 = 3
    Private Const C_ヘッダー4 = 4
    ''' <summary>
    ''' C_基本 is both the title-record index and the intGroup value given to the store filter slot.
    ''' C_バラ is the intGroup given to the product filter slot in subプリント実行処理.
    ''' </summary>
    Private Const C_基本 = 0
    Private Const C_バラ = 1

#End Region

#Region "構造体定義"
    ''' <summary>
    ''' XmlSerializer saves and loads this structure as the screen definition file. Each field is
    ''' one comma-separated record whose field 0 is a placeholder that the parsers skip, because
    ''' they read from index 1 upward.
    ''' </summary>
    Structure XmlData

        'キー名
        Dim Xml名称 As String
        'タイトル
        Dim Xmlタイトル As String
        '項目
        Dim Xml店舗 As String
        Dim Xml年月 As String
        Dim Xml日付 As String
        Dim Xml大分類 As String
        Dim Xml分類 As String
        Dim Xml部門 As String
        Dim Xml仕入先 As String
        Dim Xmlメーカー As String
        Dim Xml商品 As String
        Dim Xml得意先 As String
        Dim Xml担当者 As String
        Dim Xmlクラス As String
        Dim Xml委託 As String
        Dim Xmlレポート As String
        Dim Xmlレジ As String
        'チェックボックス
        Dim Xmlチェック1 As String
        Dim Xmlチェック2 As String
        'ラジオボックス
        Dim Xmlラジオ1 As String
        Dim Xmlラジオ2 As String
        Dim Xmlラジオ3 As String
        '帳票ヘッダー
        Dim Xml帳票ヘッダーA As String
        Dim Xml帳票ヘッダーB As String
        Dim Xml帳票ヘッダーC As String
        Dim Xml帳票ヘッダーD As String
        Dim Xmlプリンター As String
    End Structure

#End Region


#Region "変数定義"
    ''' <summary>
    ''' True only when Load opened the connection itself. FormClosed closes the connection only in
    ''' that case, so a connection borrowed from the caller stays open.
    ''' </summary>
    Private mblnDBOpen As Boolean
    'ファイルパス
    Private mstr画面定義_File As String = "\INI\TR2147_単品売上推移表.xml"
    ''' <summary>
    ''' Set in subXml_画面定義_Read by prefixing the start-up folder to mstr画面定義_File. subXML_NoFile
    ''' writes the default definition to the same path.
    ''' </summary>
    Private mstrXml画面定義_File As String         'フルパス名
    'エンコーディング
    Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

    ''' <summary>
    ''' Holds the definition as deserialized or as built by subXML_NoFile. It is public, and its
    ''' Xmlプリンター value also feeds header slot 11 in Shown.
    ''' </summary>
    Public mXml画面定義 As XmlData
    ''' <summary>
    ''' The serializer is built for XmlData, so the file's element names must match the structure's
    ''' field names for a read to succeed.
    ''' </summary>
    Private serializer As XmlSerializer = New XmlSerializer(GetType(mFrmTR2147.XmlData))

    ''' <summary>
    ''' Holds the row count of gdtbMain after subプリント実行処理. Every output branch in gFrmプリント範囲_Out
    ''' continues only when it is above zero.
    ''' </summary>
    Private mdecRec_Cnt As Decimal
    Private mdecRec_Cnt_M As Decimal
    Private mdecRec_Cnt_T As Decimal

    Private mTxtBox As NnsTextBox.NnsTextBox        'ＴＥＸＴｷｬｽﾄ用
    Private mintTag As Integer                      '原価注番参照用

    ''' <summary>
    ''' Holds the raw command line, read in Load before the definition file. subXml_to_項目Data splits
    ''' it on commas into gudtCommandData.
    ''' </summary>
    Private mstrCommand As String                   '起動時パラメータ

    ''' <summary>
    ''' Holds the last item number passed to gFrmプリント範囲_Got, so repeated focus events for the same
    ''' item return at once.
    ''' </summary>
    Dim mintbakgot_e As Integer

#End Region


    ''' <summary>
    ''' Writes the operator, operator level and last CSV folder back into Xml初期設定 before psb共通終了
    ''' runs, so the shutdown routine sees the updated values. It then closes the connection if this
    ''' form owns it and drops the references to the shared helper objects and forms.
    ''' </summary>
    Private Sub mFrmTR2147_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        '前回最終値保存
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        ' Format pads the operator code to five digits, so 12 is stored as "00012". Level is
        ' stored as a single digit.
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast

        '共通モジュール後処理
        gobjCommDB.psb共通終了()

        'DBクローズ
        If mblnDBOpen Then
            ' Closing happens only when mblnDBOpen is set. A connection supplied by the calling
            ' module is left for its owner.
            gobjCommDB.mcnnMate.Close()
        End If

        '各クラス開放
        gobjCommDB = Nothing
        gobjTenpo = Nothing
        gobjDbnri = Nothing
        gobjBunri = Nothing
        gobjBumon = Nothing
        gobjTanto = Nothing
        gobjSiire = Nothing
        gobjMaker = Nothing
        gobjRegmf = Nothing
        gobjSystm = Nothing
        gobjClass = Nothing
        gobjSNAME = Nothing

        'フォーム開放
        gFrmMs_Get = Nothing
        gFrm集計明細 = Nothing
        gFrmプリント範囲 = Nothing

    End Sub

    ''' <summary>
    ''' The order matters here: the common module must start before the connection is opened, the
    ''' connection must exist before the helpers receive it, and mstrCommand must be read before
    ''' subXml_画面定義_Read, because that method splits it. The system lookup and the table set-up run
    ''' last.
    ''' </summary>
    Private Sub mFrmTR2147_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'バージョン・パス取得
        gstrVER = "Ver " & Me.ProductVersion
        gstrAPL_PATH = Application.StartupPath

        '共通モジュール初期処理
        gobjCommDB.mstrPATH = gstrAPL_PATH
        ' If the common start-up fails, End stops the whole process at once, and no later step
        ' runs.
        If Not gobjCommDB.pfc共通開始(Nothing) Then
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If

        'DB接続状態確認 (会計モジュールより呼び出されたときに設定）
        If mcnnMate.State = ConnectionState.Closed Then
            'DBオープン
            If Not gobjCommDB.pfcDBOpen() Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            End If
            ' After opening, the module-level mcnnMate takes the common connection, so this form
            ' and gobjCommDB share one connection object.
            mcnnMate = gobjCommDB.mcnnMate
            'DBオープン終了
            mblnDBOpen = True
        Else                                        'オンラインでの起動
            ' The caller supplied an open connection, so gobjCommDB adopts it and mblnDBOpen stays
            ' False, which keeps FormClosed from closing it.
            gobjCommDB.mcnnMate = mcnnMate
            mblnDBOpen = False
        End If

        '各クラスモジュールにＤＢオープン・ハンドル、Commdobクラスを渡す
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        gobjDbnri.mcnnMate = gobjCommDB.mcnnMate
        gobjBunri.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjSiire.mcnnMate = gobjCommDB.mcnnMate
        gobjMaker.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate
        gobjKmf.mcnnMate = gobjCommDB.mcnnMate
        gobjClass.mcnnMate = gobjCommDB.mcnnMate
        gobjSNAME.mcnnMate = gobjCommDB.mcnnMate
        gobjRegmf.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate

        '初期処理の各処理で共通に使用する関数定義
        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate
        gFrm集計明細.gcnnMate = gobjCommDB.mcnnMate
        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate

        '各クラスモジュールにcls共通クラスを渡す
        gobjTenpo.mobjcommDB = gobjCommDB
        gobjDbnri.mobjcommDB = gobjCommDB
        gobjBunri.mobjcommDB = gobjCommDB
        gobjBumon.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB
        gobjSiire.mobjcommDB = gobjCommDB
        gobjMaker.mobjcommDB = gobjCommDB
        gobjRegmf.mobjcommDB = gobjCommDB
        gobjSystm.mobjcommDB = gobjCommDB
        gobjSyohn.mobjcommDB = gobjCommDB
        gobjKmf.mobjcommDB = gobjCommDB
        gobjClass.mobjcommDB = gobjCommDB
        gobjSNAME.mobjcommDB = gobjCommDB

        'プリント範囲
        gFrmプリント範囲.gobjCommDB = gobjCommDB

        'システム日付取得
        gobjCommDB.pfcGetSysdate()
        ' Start date and time come from the database system date that pfcGetSysdate just loaded
        ' into gobjCommDB.
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        'ファイル初期値
        gintIni会社 = CInt(gobjCommDB.Xml初期設定.Xml会社)
        ' Settings are held as strings in Xml初期設定. CInt, CLng and CBool throw when a numeric
        ' setting is blank or not numeric, which aborts Load.
        gintIni店舗 = CInt(gobjCommDB.Xml初期設定.Xml店舗)
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gintIni端末 = CInt(gobjCommDB.Xml初期設定.Xml端末)
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = CLng(gobjCommDB.Xml初期設定.Xml担当者)
        gintIni複数起動 = CInt(gobjCommDB.Xml初期設定.Xml複数起動)
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_READ_Last)
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last)
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
        gintIni端末Level = CInt(gobjCommDB.Xml初期設定.Xml端末Level)
        gintIni担当Level = CInt(gobjCommDB.Xml初期設定.Xml担当Level)
        gintIniメンテMode = CInt(gobjCommDB.Xml初期設定.XmlメンテMode)
        gblnIni実行chk = CBool(gobjCommDB.Xml初期設定.Xml実行チェック)
        gintIniSuperPassWord = CInt(gobjCommDB.Xml初期設定.XmlSuperPassWord)
        gintIniPrintNo = CInt(gobjCommDB.Xml初期設定.XmlPrintNo)
        gintIni検索 = CInt(gobjCommDB.Xml初期設定.Xml検索)
        gintIni処理店舗 = CInt(gobjCommDB.Xml初期設定.Xml処理店舗)
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター
        gintIni週開始曜日 = CInt(gobjCommDB.Xml初期設定.Xml週開始曜日)
        gintIniTotalPage = CInt(gobjCommDB.Xml初期設定.XmlTotalPage)

        '商品店舗ロックの取得
        gintSyohnTenpoLock = 0
        ' Each lookup uses record slot 0 of mudtSNAME with company, main code 999 and a sub code;
        ' on success VALUE1 is copied to a global. Here sub code 40 feeds gintSyohnTenpoLock,
        ' which stays 0 when the lookup fails and is then handed to gobjSyohn.
        With gobjSNAME
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 40
            If .fncその他名_get Then
                gintSyohnTenpoLock = .mudtSNAME(0).mdecVALUE1
            End If
        End With
        gobjSyohn.mintSyohnTenpoLock = gintSyohnTenpoLock


        '個数０条件
        gintSENMON = 0
        ' Sub codes 49, 50 and 52 fill gintColor_Select, gintSize_Select and gintSENMON the same
        ' way. Each value was reset to 0 first, so a failed lookup leaves 0. Every block sets all
        ' three keys again, because slot 0 is shared between the calls.
        gintColor_Select = 0
        gintSize_Select = 0
        With gobjSNAME
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 49
            If .fncその他名_get Then
                gintColor_Select = .mudtSNAME(0).mdecVALUE1
            End If
        End With
        With gobjSNAME
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 50
            If .fncその他名_get Then
                gintSize_Select = .mudtSNAME(0).mdecVALUE1
            End If
        End With
        With gobjSNAME
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 52
            If .fncその他名_get Then
                gintSENMON = .mudtSNAME(0).mdecVALUE1
            End If
        End With
        'コマンドラインのパラメ－タ取得
        mstrCommand = Command()

        '初期処理時の定義ファイル読込み
        Call subXml_画面定義_Read()

        '期首・締日の取得
        With gobjSystm
            ' Clears all system records, fetches the one for the company, and keeps HAJIME and
            ' SIME as gint期首 and gint締日. sub日付範囲_Set later passes them to gobj日付管理 to work out
            ' month ranges.
            .subシステム_Clear_All()
            .mudtSYSTM(0).mintKAISYA = gintIni会社
            .fncシステム_get()
            gint期首 = .mudtSYSTM(0).mintHAJIME
            gint締日 = .mudtSYSTM(0).mintSIME
        End With

        '項目定義DataTable初期設定
        Call subMainDataTable_Set()
        ' Builds the schemas of gdtbMain and gdtbSyohn_Sub once. Later runs only clear their rows.
        Call subgdtbSyohn_Sub_Set()
    End Sub

    ''' <summary>
    ''' Runs after Load, prepares gFrmプリント範囲 from this form's definitions and shows it modally.
    ''' While the range form is open, every user action comes back through the handlers wired here.
    ''' </summary>
    Private Sub FrmTR2147_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        Dim w_int As Integer

        ' Under Mono a Close in Load (message 90) leaves the form open, so Shown closes it when no
        ' definition was read. Mono closes no disabled form, so it is enabled first.
        If gudt項目Data(C_基本).mstrMemo1 Is Nothing Then
            Enabled = True
            Close()
            Exit Sub
        End If

        'プリント範囲設定イベント
        With gFrmプリント範囲
            ' Each range-form event is routed to a handler below. Function keys reach
            ' gFrmプリント範囲_Out, focus changes reach Got and Lost, and option changes reach the Rbn
            ' and Chk handlers.
            AddHandler .Frmプリント範囲_ShownGo, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_ShownGoEventHandler(AddressOf gFrmプリント範囲_ShownGo)
            AddHandler .Frmプリント範囲_Disp_New_Go, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_Disp_New_GoEventHandler(AddressOf gFrmプリント範囲_Disp_New_Go)
            AddHandler .Frmプリント範囲_Out, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_OutEventHandler(AddressOf gFrmプリント範囲_Out)
            AddHandler .Frmプリント範囲_TxtIn, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_TxtInEventHandler(AddressOf gFrmプリント範囲_TxtIn)
            AddHandler .Frmプリント範囲_Lost, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_LostEventHandler(AddressOf gFrmプリント範囲_Lost)
            AddHandler .Frmプリント範囲_Got, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_GotEventHandler(AddressOf gFrmプリント範囲_Got)
            AddHandler .Frmプリント範囲_Txtchg, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_TxtchgEventHandler(AddressOf gFrmプリント範囲_TxtChg)
            AddHandler .Frmプリント範囲_Rbn1Chg, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_Rbn1ChgEventHandler(AddressOf gFrmプリント範囲_Rbn1Chg)
            AddHandler .Frmプリント範囲_Rbn2Chg, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_Rbn2ChgEventHandler(AddressOf gFrmプリント範囲_Rbn2Chg)
            AddHandler .Frmプリント範囲_Rbn3Chg, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_Rbn3ChgEventHandler(AddressOf gFrmプリント範囲_Rbn3Chg)
            AddHandler .Frmプリント範囲_Chk1Chg, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_Chk1ChgEventHandler(AddressOf gFrmプリント範囲_Chk1Chg)
            AddHandler .Frmプリント範囲_Chk2chg, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_Chk2chgEventHandler(AddressOf gFrmプリント範囲_Chk2Chg)
            ' The range form gets the definition file name as a relative path, the same one used
            ' here.
            .mstr画面定義_File = mstr画面定義_File
            ' The assignment after each ReDim points the range form at the same array objects this
            ' form uses, so both sides share one set of definitions. That is why the check states
            ' set further down through the range form are also seen here.
            ReDim .gudtCommandData(gudtCommandData.Length)     'プリント範囲のcommand変数追加
            .gudtCommandData = gudtCommandData
            ReDim .gudtチェックボックス項目Data(gudtチェックボックス項目Data.Length)     'プリント範囲のチェックボックス項目Data変数追加
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data
            ReDim .gudtラジオボックス項目Data(gudtラジオボックス項目Data.Length)     'プリント範囲のラジオボックス項目Data変数追加
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data
            ReDim .gudt項目Data(gudt項目Data.Length)     'プリント範囲の項目Data変数追加
            .gudt項目Data = gudt項目Data
            'プリント範囲のタイトル表示
            gHeaderTitle = Replace(gudt項目Data(C_基本).mstrMemo1.TrimEnd(), "　", "")
            .Text = gstrPGMID & Replace(gHeaderTitle, " ", "")
            .CntHP.mcntHP_Init()
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_NAME(1) = gstrName
            .CntHP.mcntHP_NAME(2) = gstrVER
            .CntHP.mcntHP_NAME(3) = "店舗番号:"
            ' "####0" prints the number with no padding and still shows 0 as "0".
            .CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .CntHP.mcntHP_NAME(5) = "端末番号:"
            .CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
            .CntHP.mcntHP_NAME(7) = "担当者:"
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")
            ' Header slot 11 shows the configured printer name when one is set.
            If Len(mXml画面定義.Xmlプリンター.Trim) > 0 Then
                .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            End If
            .CntHP.mcntHP_Disp()
            'フッター表示
            .CntFP.mcntFP_Init()
            '■使用するファンクションキーの設定
            '   [True] 使用可　[False]使用不可 
            .CntFP.mcntFPintF_FUNC(0) = True
            ' Only keys flagged True here start enabled in the footer. F3 and slots 13 and 17 are
            ' drawn but flagged off.
            .CntFP.mcntFPintF_FUNC(C_F終了) = True
            'ファンクション名称設定
            .CntFP.mcntFPstrL_NAME(C_F終了) = "F1"
            .CntFP.mcntFPstrB_NAME(C_F終了) = "終了"
            .CntFP.mcntFPcolBColor(C_F終了) = Color.LightCoral
            .CntFP.mcntFPcolFColor(C_F終了) = Color.Black
            .CntFP.mcntFPintF_FUNC(C_F中止) = False
            .CntFP.mcntFPstrL_NAME(C_F中止) = "F3"
            .CntFP.mcntFPstrB_NAME(C_F中止) = "中止"
            .CntFP.mcntFPcolBColor(C_F中止) = Color.LightPink
            .CntFP.mcntFPcolFColor(C_F中止) = Color.Red
            .CntFP.mcntFPintF_FUNC(C_F印刷) = True
            .CntFP.mcntFPstrL_NAME(C_F印刷) = "F5"
            .CntFP.mcntFPstrB_NAME(C_F印刷) = "表示"
            .CntFP.mcntFPcolBColor(C_F印刷) = gcolB表示
            .CntFP.mcntFPcolFColor(C_F印刷) = gcolF表示
            .CntFP.mcntFPintF_FUNC(C_F即印刷) = True
            .CntFP.mcntFPstrL_NAME(C_F即印刷) = "F6"
            .CntFP.mcntFPstrB_NAME(C_F即印刷) = "即印字"
            .CntFP.mcntFPcolBColor(C_F即印刷) = gcolB即印字
            .CntFP.mcntFPcolFColor(C_F即印刷) = gcolF即印字
            .CntFP.mcntFPintF_FUNC(C_FＰＤＦ) = True
            .CntFP.mcntFPstrL_NAME(C_FＰＤＦ) = "F7"
            .CntFP.mcntFPstrB_NAME(C_FＰＤＦ) = "ＰＤＦ"
            .CntFP.mcntFPcolBColor(C_FＰＤＦ) = gcolBＰＤＦ
            .CntFP.mcntFPcolFColor(C_FＰＤＦ) = gcolFＰＤＦ
            .CntFP.mcntFPintF_FUNC(C_FＣＳＶ) = True
            .CntFP.mcntFPstrL_NAME(C_FＣＳＶ) = "F8"
            .CntFP.mcntFPstrB_NAME(C_FＣＳＶ) = "ＣＳＶ"
            .CntFP.mcntFPcolBColor(C_FＣＳＶ) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(C_FＣＳＶ) = gcolFＣＳＶ
            .CntFP.mcntFPintF_FUNC(C_F担当) = False
            .CntFP.mcntFPstrL_NAME(C_F担当) = "F1 "
            .CntFP.mcntFPstrB_NAME(C_F担当) = "担当者"
            .CntFP.mcntFPcolBColor(C_F担当) = Color.LightGray
            .CntFP.mcntFPcolFColor(C_F担当) = Color.Black
            .CntFP.mcntFPintF_FUNC(C_F設定) = False
            .CntFP.mcntFPstrL_NAME(C_F設定) = "F5 "
            .CntFP.mcntFPstrB_NAME(C_F設定) = "設定"
            .CntFP.mcntFPcolBColor(C_F設定) = Color.LightGray
            .CntFP.mcntFPcolFColor(C_F設定) = Color.Black
            ' Copies all 24 footer flags into Fkey, so Fkey matches the footer before it is
            ' displayed.
            For w_int = 1 To 24
                .Fkey(w_int) = .CntFP.mcntFPintF_FUNC(w_int)
            Next
            .CntFP.cntsubFP_Disp(1)
            .mblnChk_Cancel = False
            '担当者名称
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "#0")
            .CntHP.mcntHP_Disp()
            ' Fkey is set again for all eight defined keys after the footer has been drawn,
            ' including the three flagged off above, and subFkey_Function then acts on these
            ' values.
            .Fkey(C_F終了) = True     'この場所でないと使用不可になります
            .Fkey(C_F中止) = True     'この場所でないと使用不可になります
            .Fkey(C_F印刷) = True
            .Fkey(C_F即印刷) = True
            .Fkey(C_FＰＤＦ) = True
            .Fkey(C_FＣＳＶ) = True
            .Fkey(C_F担当) = True
            .Fkey(C_F設定) = True
            .subFkey_Function()
            ' With processing store 99999 both the individual-store and store-total boxes start
            ' checked. Otherwise only the individual box does, so by default only per-store rows
            ' are built.
            If gintIni処理店舗 = 99999 Then     'ALR
                .gudtチェックボックス項目Data(C_チェック1).mblnchkNm1_Chk = True
                .gudtチェックボックス項目Data(C_チェック1).mblnchkNm2_Chk = True
            Else                                'ALS
                .gudtチェックボックス項目Data(C_チェック1).mblnchkNm1_Chk = True
                .gudtチェックボックス項目Data(C_チェック1).mblnchkNm2_Chk = False
            End If
            'ラジオボタン
            .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm1_Chk = True

            '項目データ設定処理
            Call subCommand_処理()
            'フォーム表示
            .ShowDialog()
            ' ShowDialog blocks until the range form closes, so this form closes only after the
            ' user leaves that form. Mono closes no disabled form, so it is enabled first.
            Enabled = True
            ' Because of the modal wait, reaching this line means the range form has already
            ' closed.
            Close()
        End With

    End Sub

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Private Sub subCommand_処理()

    End Sub

#Region "イベント取得"
    Public Sub gFrmプリント範囲_TxtIn(ByVal e As Integer)
    End Sub
    ''' <summary>
    ''' Called by the range form when it is shown. It repeats the header title and, for a single
    ''' processing store, clears the store item's ToTxtFlag and selects the start-date text, so
    ''' entry begins at the date.
    ''' </summary>
    Public Sub gFrmプリント範囲_ShownGo()

        With gFrmプリント範囲
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_Disp()
            If gintIni処理店舗 <> 99999 Then
                gFrmプリント範囲.gudt項目Data(C_店舗).mintToTxtFlag = 0
                gFrmプリント範囲.txt日付From.SelectAll()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Chooses the first field to focus. With 99999 it focuses the store field when the store item
    ''' is in use, or else the year-month field. For a single store it always focuses the start
    ''' date.
    ''' </summary>
    Public Sub gFrmプリント範囲_Disp_New_Go()
        With gFrmプリント範囲
            If gintIni処理店舗 = 99999 Then     'ALR
                If .gudt項目Data(C_店舗).mintFlag = 1 Then
                    .txt店舗From.Focus()
                Else
                    .txt年月日From.Focus()
                End If
            Else                                'ALS
                .txt日付From.Focus()
            End If
        End With
    End Sub
    Public Sub gFrmプリント範囲_TxtChg(ByVal e As Integer)
        With gFrmプリント範囲
            Select Case e
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Returns at once once the range form reference has been released. mblnChk_Cancel is reset to
    ''' False after each call, so a cancel skips handling for one lost-focus event only.
    ''' </summary>
    Public Sub gFrmプリント範囲_Lost(ByVal e As Integer)
        If gFrmプリント範囲 Is Nothing Then Exit Sub
        With gFrmプリント範囲
            If .mblnChk_Cancel = False Then
                Select Case e
                End Select
            End If
            .mblnChk_Cancel = False
        End With
    End Sub
    Public Sub gFrmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub
    ''' <summary>
    ''' Values 1 and 2 enable the start date and show its combo box. Value 6 disables both date
    ''' boxes and hides both combos. Other values leave the controls as they are.
    ''' </summary>
    Public Sub gFrmプリント範囲_Rbn2Chg(ByVal e As Integer)
        With gFrmプリント範囲
            Select Case e
                Case 1
                    .txt日付From.Enabled = True
                    .cbo日付From.Visible = True
                Case 2
                    .txt日付From.Enabled = True
                    .cbo日付From.Visible = True
                Case 3
                Case 4
                Case 5
                Case 6
                    .txt日付From.Enabled = False
                    .txt日付To.Enabled = False
                    .cbo日付From.Visible = False
                    .cbo日付To.Visible = False
                Case 7
                Case 8
            End Select
        End With
    End Sub
    Public Sub gFrmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub
    Public Sub gFrmプリント範囲_Chk1Chg(ByVal e As Integer)
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub
    Public Sub gFrmプリント範囲_Chk2Chg(ByVal e As Integer)
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub
    ''' <summary>
    ''' Records e before the empty Select, so the next call with the same item number returns
    ''' without doing anything.
    ''' </summary>
    Public Sub gFrmプリント範囲_Got(ByVal e As Integer)

        If mintbakgot_e = e Then Exit Sub

        mintbakgot_e = e

        With gFrmプリント範囲
            Select Case e
            End Select
        End With

    End Sub

    ''' <summary>
    ''' Clears the progress bar and message, then works out gintRbnFlag2 from the period options.
    ''' Only options 1, 2 and 6 are mapped, matching the cases in sub日付範囲_Set. If none of them is
    ''' checked, the value from the previous run stays.
    ''' </summary>
    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)

        Dim w_int As Integer
        ' One report form is created per key press. Each branch shows it at most once and then
        ' disposes it. gintPrintType tells it 1 for F5 (表示), 2 for F6 (即印字) and 3 for F7 (ＰＤＦ).
        Dim wFrmRptPrint As New mFrmRptPrint

        With gFrmプリント範囲
            .CntFP.mcntFPintPbar(0) = 0
            .CntFP.cntsubFP_Disp(6)
            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)
            .CntFP.Refresh()
            gintRbnFlag1 = 0
            If gFrmプリント範囲.rbn2_1.Checked = True Then
                gintRbnFlag2 = 1
            ElseIf gFrmプリント範囲.rbn2_2.Checked = True Then
                gintRbnFlag2 = 2
            ElseIf gFrmプリント範囲.rbn2_6.Checked = True Then
                gintRbnFlag2 = 6
            End If

            Select Case e
                Case C_F設定
                    '設定ﾌｫｰﾑ起動
                    Dim winit As New FrmTR2147_設定
                    winit.ShowDialog()
                    winit = Nothing
                    '初期設定関連の変数に設定
                    .CntFP.cntsubFP_Disp(1)
                Case C_F終了
                    ' The operator is taken from the range form so that FormClosed saves it. The
                    ' range form closes first, then this form.
                    glngIni担当者 = .glngIni担当者
                    '閉じる
                    .Close()
                    '閉じる
                    Close()
                ' Every output key follows the same path: fnc実行条件チェック, then subプリント実行処理 to rebuild
                ' gdtbMain, then output only when mdecRec_Cnt is above zero.
                Case C_F印刷       'F5Key
                    If fnc実行条件チェック() Then
                        '処理実行
                        subプリント実行処理()
                        If mdecRec_Cnt > 0 Then
                            gintPrintType = 1
                            wFrmRptPrint.ShowDialog()
                            wFrmRptPrint.Dispose()
                            wFrmRptPrint = Nothing
                        End If
                    End If
                Case C_F即印刷       'F6Key
                    If fnc実行条件チェック() Then
                        '処理実行
                        subプリント実行処理()
                        If mdecRec_Cnt > 0 Then
                            '処理中表示
                            SubMSG_Display_1(24, 24)
                            gintPrintType = 2
                            wFrmRptPrint.ShowDialog()
                            wFrmRptPrint.Dispose()
                            wFrmRptPrint = Nothing
                            '処理終了表示
                            SubMSG_Display_1(25, 25)
                        End If
                    End If
                Case C_FＰＤＦ       'F7Key
                    If fnc実行条件チェック() Then
                        '処理実行
                        subプリント実行処理()
                        If mdecRec_Cnt > 0 Then
                            'pdfファイル書き込み
                            w_int = subPDFFile_Out()
                            If w_int = 0 Then
                                '処理中表示
                                SubMSG_Display_1(28, 28)
                                gintPrintType = 3
                                wFrmRptPrint.ShowDialog()
                                wFrmRptPrint.Dispose()
                                wFrmRptPrint = Nothing
                                '処理終了表示
                                SubMSG_Display_1(29, 29)
                            End If
                        Else
                            ' With no rows, the footer message is cleared. subプリント実行処理 has already
                            ' shown message 15 in a message box.
                            With gobjCommDB
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
                            End With
                            .CntFP.cntsubFP_Disp(5)
                        End If
                    End If
                Case C_FＣＳＶ        'F8Key
                    If fnc実行条件チェック() Then
                        '処理実行
                        subプリント実行処理()
                        ' The CSV is written from the ranked and trimmed gdtbMain left by
                        ' subプリント実行処理.
                        If mdecRec_Cnt > 0 Then
                            subＣＳＶ書出処理()
                        Else
                            .CntFP.mcntFPstrMsg = ""
                            .CntFP.cntsubFP_Disp(5)
                        End If
                    End If
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Three checks run in order, and each sets message 17 in the footer and returns False on
    ''' failure: an error flag raised by the range form, neither store box checked, and a mode-6
    ''' period longer than twelve months. If every check passes, the initial True is returned.
    ''' </summary>
    Private Function fnc実行条件チェック() As Boolean
        Dim w_intMaxD As Integer
        Dim w_intMinD As Integer

        fnc実行条件チェック = True
        With gFrmプリント範囲
            If .mblnERR_On = True Then
                With gobjCommDB
                    If .FncGET_MSG(17, 17) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                .CntFP.cntsubFP_Disp(5)
                fnc実行条件チェック = False
                Exit Function
            End If
            'プリント項目チェック
            '-- 売上項目チェックボックス
            If Not ((.chk1_1.Checked = True) Or (.chk1_2.Checked = True)) Then
                '警告メッセージ表示
                With gobjCommDB
                    If .FncGET_MSG(17, 17) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                .CntFP.cntsubFP_Disp(5)
                fnc実行条件チェック = False
                Exit Function
            End If

            '期間指定の範囲は上限１２ヶ月まで
            If gintRbnFlag2 = 6 Then
                '期間チェック
                w_intMinD = Replace(.txt日付From.Text, "/", "")
                w_intMaxD = Replace(.txt日付To.Text, "/", "")
                With gobj日付管理
                    .mintStartDate = w_intMinD
                    .mintEndDate = w_intMaxD
                    .Fnc日付範囲取得()
                    ' mint通算月数 counts whole month steps, so the span covers that number plus one
                    ' months. A result of 11 gives 12 and passes, while 12 gives 13 and is refused
                    ' with the twelve-month note added to the message.
                    If (.mint通算月数 + 1) > 12 Then
                        With gobjCommDB
                            If .FncGET_MSG(17, 17) Then
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1 & "(12ヶ月を越しました。)"
                            End If
                        End With
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                        fnc実行条件チェック = False
                        Exit Function
                    End If
                End With
            End If

        End With
    End Function

    ''' <summary>
    ''' Sets the title, folder, file name and filter, then lets pfcCSV_Write_Main choose the file.
    ''' Status 0 writes the title line, the column line and one line per row, and after full success
    ''' remembers the chosen folder as the last CSV path. Statuses 1, 2 and others show messages 21,
    ''' 22 and 20.
    ''' </summary>
    Private Sub subＣＳＶ書出処理()

        '項目設定
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"
        ' A gintIniCSV_WRITE_Last value of 1 starts the chooser in the last folder used. Any other
        ' value starts it in the configured default folder.
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If
        ' The file name is the title with every space removed, then "_", the program ID and
        ' ".csv".
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"

        'CSV書込み
        Call gobjCommDB.pfcCSV_Write_Main()
        'ＣＳＶ書込みチェック
        Dim w_Status As Integer = gobjCommDB.mintCSV_Write_Status
        If w_Status = 0 Then
            '処理中表示
            SubMSG_Display_1(26, 26)
            'タイトル書き込み
            If fncCSV_Write_Head() Then
                'データ書き込み
                If fncCSV_Write_Item() Then

                    '処理終了表示
                    SubMSG_Display_1(27, 27)
                    '前回最終値保持
                    gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path

                End If
            End If
        ElseIf w_Status = 1 Then
            '警告メッセージ表示
            With gobjCommDB
                If .FncGET_MSG(21, 21) Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        ElseIf w_Status = 2 Then
            '警告メッセージ表示
            With gobjCommDB
                If .FncGET_MSG(22, 22) Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        Else
            '警告メッセージ表示
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        End If
    End Sub

    ''' <summary>
    ''' Writes the first line, the title with spaces removed followed by the program ID in brackets,
    ''' then the column line. This first write passes False and every later write passes True. A
    ''' failed write shows message 20 in a box and returns False, so no data rows follow.
    ''' </summary>
    Private Function fncCSV_Write_Head() As Boolean
        Dim w_Str As String = ""

        w_Str = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")"

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, w_Str) Then
            'ＣＳＶ書込(項目名)
            If fncCSV_Write_Title() Then
                Return True
            Else
                Return False
            End If
        Else
            '警告メッセージ表示
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            Return False
        End If
    End Function

    ''' <summary>
    ''' Builds the column line from header record 1 in the same order fncCSV_Write_Item writes
    ''' values. With the default header A it reads 店舗,店舗名称,順位,商品,商品名称,定価,原価,売価,合計 and then one
    ''' column per month. Empty fields 7 and 8 fall back to 定価 and 原価.
    ''' </summary>
    Private Function fncCSV_Write_Title() As Boolean
        Dim w_Str As String = ""

        Dim w_int As Integer
        Dim w_int2 As Integer

        w_int = C_ヘッダー1
        w_Str = w_Str & gudt帳票ヘッダー項目Data(w_int).mstrHeaderNm1 & ","
        w_Str = w_Str & gudt帳票ヘッダー項目Data(w_int).mstrHeaderNm1 & "名称" & ","
        w_Str = w_Str & gudt帳票ヘッダー項目Data(w_int).mstrHeaderNm2 & ","
        w_Str = w_Str & gudt帳票ヘッダー項目Data(w_int).mstrHeaderNm3 & ","
        w_Str = w_Str & gudt帳票ヘッダー項目Data(w_int).mstrHeaderNm4 & ","
        If gudt帳票ヘッダー項目Data(w_int).mstrHeaderNm7 = "" Then
            w_Str = w_Str & "定価" & ","
        Else
            w_Str = w_Str & gudt帳票ヘッダー項目Data(w_int).mstrHeaderNm7 & ","
        End If
        If gudt帳票ヘッダー項目Data(w_int).mstrHeaderNm8 = "" Then
            w_Str = w_Str & "原価" & ","
        Else
            w_Str = w_Str & gudt帳票ヘッダー項目Data(w_int).mstrHeaderNm8 & ","
        End If
        w_Str = w_Str & gudt帳票ヘッダー項目Data(w_int).mstrHeaderNm5 & ","
        w_Str = w_Str & gudt帳票ヘッダー項目Data(w_int).mstrHeaderNm6 & ","

        ' Month labels come from gudtDataHani. A "yy/MM" label becomes "yy年MM月", and there is one
        ' label per month up to gintDate_Max.
        For w_int2 = 1 To gintDate_Max
            w_Str = w_Str & Replace(gudtDataHani(w_int2).strDate, "/", "年") & "月" & ","
        Next

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, w_Str) Then
            Return True
        Else
            'エラーメッセージ表示
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            Return False
        End If
    End Function
    ''' <summary>
    ''' Writes each gdtbMain row as one line in the column order of fncCSV_Write_Title and advances
    ''' the progress bar to the row index. The first failed write shows message 20, stops, and
    ''' returns False. Otherwise the True set before the loop is returned.
    ''' </summary>
    Private Function fncCSV_Write_Item() As Boolean

        Dim w_int As Integer = 0
        Dim w_int2 As Integer = 0
        Dim w_Row As DataRow
        Dim w_String As String


        With gFrmプリント範囲
            .CntFP.mcntFPintPbar(0) = gdtbMain.Rows.Count
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)
            .CntFP.Refresh()
        End With

        fncCSV_Write_Item = True
        For w_int = 0 To gdtbMain.Rows.Count - 1
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = w_int
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
            gFrmプリント範囲.CntFP.Refresh()
            w_Row = gdtbMain.Rows(w_int)
            w_String = ""
            ' TENPO 99999 marks the store-total rows built when the total box is checked, so those
            ' rows get the fixed name 店舗合計 instead of a store name lookup.
            w_String = w_String & Format(CInt(w_Row.Item("TENPO")), "####0") & ","
            If CInt(w_Row.Item("TENPO")) = 99999 Then
                w_String = w_String & "店舗合計" & ","
            Else
                w_String = w_String & gFnc店舗名称取得(CInt(w_Row.Item("TENPO"))) & ","
            End If
            w_String = w_String & Format(CInt(w_Row.Item("LANK")), "#0") & ","
            w_String = w_String & Format(CLng(w_Row.Item("SYOHN")), "#0") & ","
            ' The product text comes from gFnc商品情報取得 for this row's store and product. The three
            ' price globals formatted next are read right after that call, as whole number, two
            ' decimals and whole number.
            w_String = w_String & gFnc商品情報取得(CInt(w_Row.Item("TENPO")), CLng(w_Row.Item("SYOHN"))) & ","
            w_String = w_String & Format(gintTEIKA, "#0") & ","
            w_String = w_String & Format(gdecDKIN, "#0.00") & ","
            w_String = w_String & Format(gintUkin, "#0") & ","
            w_String = w_String & Format(CInt(w_Row.Item("KOSU_T")), "#0") & ","
            ' The loop starts at 0, but index 0 matches no case, so only months 1 to gintDate_Max
            ' add a column. CInt rounds each Decimal quantity to a whole number. With gintDate_Max
            ' 12, the columns KOSU_1 to KOSU_12 follow KOSU_T.
            For w_int2 = 0 To gintDate_Max
                Select Case w_int2
                    Case 1
                        w_String = w_String & Format(CInt(w_Row.Item("KOSU_1")), "#0") & ","
                    Case 2
                        w_String = w_String & Format(CInt(w_Row.Item("KOSU_2")), "#0") & ","
                    Case 3
                        w_String = w_String & Format(CInt(w_Row.Item("KOSU_3")), "#0") & ","
                    Case 4
                        w_String = w_String & Format(CInt(w_Row.Item("KOSU_4")), "#0") & ","
                    Case 5
                        w_String = w_String & Format(CInt(w_Row.Item("KOSU_5")), "#0") & ","
                    Case 6
                        w_String = w_String & Format(CInt(w_Row.Item("KOSU_6")), "#0") & ","
                    Case 7
                        w_String = w_String & Format(CInt(w_Row.Item("KOSU_7")), "#0") & ","
                    Case 8
                        w_String = w_String & Format(CInt(w_Row.Item("KOSU_8")), "#0") & ","
                    Case 9
                        w_String = w_String & Format(CInt(w_Row.Item("KOSU_9")), "#0") & ","
                    Case 10
                        w_String = w_String & Format(CInt(w_Row.Item("KOSU_10")), "#0") & ","
                    Case 11
                        w_String = w_String & Format(CInt(w_Row.Item("KOSU_11")), "#0") & ","
                    Case 12
                        w_String = w_String & Format(CInt(w_Row.Item("KOSU_12")), "#0") & ","
                End Select
            Next
            If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, w_String) Then

            Else
                'エラーメッセージ表示
                With gobjCommDB
                    If .FncGET_MSG(20, 20) Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                Return False
            End If
        Next
    End Function

    ''' <summary>
    ''' An existing file is read as Shift_JIS and deserialized into mXml画面定義, then parsed into the
    ''' item arrays. A read or parse error shows message 90 and calls Close. A missing file is first
    ''' written with the defaults from subXML_NoFile and then parsed the same way.
    ''' </summary>
    Private Sub subXml_画面定義_Read()

        Dim objSr As IO.StreamReader

        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
        If System.IO.File.Exists(mstrXml画面定義_File) Then
            'Xmlファイルが既に存在する場合
            '設定情報ファイルを開く
            objSr = New IO.StreamReader(mstrXml画面定義_File, Shift_JIS)
            Try
                ' XMLをデシリアライズし、mXml画面定義に格納する
                mXml画面定義 = CType(serializer.Deserialize(objSr), XmlData)
                ' 設定情報ファイルを閉じる
                objSr.Close()
                'データの反映処理
                Call subXml_to_項目Data()

            Catch exp As Exception
                With gobjCommDB
                    If .FncGET_MSG(90, 90) Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                '設定情報ファイルを閉じる
                objSr.Close()
                '閉じる
                Close()
            End Try
        Else
            'Xmlファイルがない場合
            Call subXML_NoFile()
            Call subXml_to_項目Data()
        End If

    End Sub

    ''' <summary>
    ''' Builds the default definition records and saves them, so the next start reads the file. Item
    ''' records follow the column names in Xml名称: index 1 Name up to index 18, with Flag at 2, Home
    ''' at 8, InitFrom and InitTo at 13 and 14, and Memo1 at 17.
    ''' </summary>
    Private Sub subXML_NoFile()

        'Xml画面定義
        mXml画面定義.Xml名称 = _
        "Dummy,Name           ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"

        ' The title record's Memo1 field holds the report title that Shown turns into
        ' gHeaderTitle.
        mXml画面定義.Xmlタイトル = _
        "Dummy,           ,0000,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,単品別売上推移表                                            ,                  ,"

        ' A Flag of 0001 puts the item in use. sub集計明細_共通項目作成 tests mintFlag = 1 before it applies
        ' any range for that item.
        mXml画面定義.Xml店舗 = _
        "Dummy,店舗コード*:   ,0001,003,0220,0124,0001,0001,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"

        mXml画面定義.Xml年月 = _
        "Dummy,基準年月*:     ,0001,000,0220,0176,0002,0001,0900,00000,0002,年月                  ,000000001,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                   ,                  ,"

        mXml画面定義.Xml日付 = _
        "Dummy,基準日付*:     ,0001,001,0220,0204,0003,0001,0900,00000,0002,日付                  ,000000000,0000000000000,0000099999999,0000000010,00000000,日付を設定してください。                                   ,                  ,"

        mXml画面定義.Xml大分類 = _
        "Dummy,大分類*:     ,0000,004,0220,0254,0000,0000,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"

        mXml画面定義.Xml分類 = _
        "Dummy,分類*:         ,0001,005,0220,0304,0005,0001,0006,00000,0000,分類                  ,000000001,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"

        mXml画面定義.Xml部門 = _
        "Dummy,部門*:         ,0001,006,0220,0354,0006,0001,0005,00001,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                     ,                  ,"

        mXml画面定義.Xml仕入先 = _
        "Dummy,仕入先*:     ,0000,007,0220,0354,0000,0000,0008,00001,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９               ,                  ,"

        mXml画面定義.Xmlメーカー = _
        "Dummy,メーカー*: ,0001,008,0220,0254,0004,0001,0009,00001,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001,メーカーを設定してください。　０－９９９９９９９９９       ,                  ,"

        mXml画面定義.Xml商品 = _
        "Dummy,商品*:         ,0001,010,0220,0404,0007,0001,0101,00001,0000,商品　　              ,000000001,0000000000000,9999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"

        mXml画面定義.Xml得意先 = _
        "Dummy,得意先*:     ,0000,012,0220,0554,0000,0000,0022,00001,0000,得意先　              ,000000001,0000000000000,9999999999999,0000000013,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"

        mXml画面定義.Xml担当者 = _
        "Dummy,担当者*:   　,0000,011,0220,0234,0000,0000,0014,00001,0000,担当者　　            ,000000001,0000000000000,0000000099999,0000000005,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"

        mXml画面定義.Xmlクラス = _
        "Dummy,クラス*:   　,0000,009,0220,0404,0000,0000,0023,00001,0000,クラス　　            ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"

        mXml画面定義.Xml委託 = _
        "Dummy,委託   :     　,0000,019,0220,0554,0000,0000,0999,00001,0000,委託　　　            ,000000001,0000000000000,0000000000009,0000000001,00000001,委託を設定してください。　０－９  　　               　　　,                  ,"

        mXml画面定義.Xmlレポート = _
        "Dummy,ベスト:    ,0001,015,0220,0454,0008,0001,0999,00001,0000,レポート　            ,000000000,0000000000999,0000000009999,0000000003,00000001,ベスト???位を設定してください。　０－９９９  　　       ,                  ,"

        mXml画面定義.Xmlレジ = _
        "Dummy,レジ番号 :     ,0000,020,0220,0480,0000,0000,0999,00001,0000,レジ番号　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レジ番号を設定してください。　０－９９９９  　　      　　 ,                  ,"

        'Xmlチェック1
        mXml画面定義.Xmlチェック1 = _
        "Dummy,1,プリント店舗,220,520,590,062,1,152,024,個別店舗,1,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,"
        'Xmlチェック2
        mXml画面定義.Xmlチェック2 = _
        "Dummy,0,プリント店舗,222,400,590,062,1,152,024,個別店舗,1,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,"

        'Xmlラジオ1
        mXml画面定義.Xmlラジオ1 = _
        "　Use  ,0,集計単位　　,820,114,190,200,1,040,030,分類別  ,1,040,070,部門別  ,1,040,110,メーカー別,1,040,150,クラス別  ,0,588,024,NotUse    ,0,588,024,NotUse  ,,,"
        'Xmlラジオ2
        mXml画面定義.Xmlラジオ2 = _
        "　Dummy,1,期間指定    ,010,114,200,180,1,040,040,本年度  ,1,040,080,前１２月,0,040,120,前１２月,0,040,160,本年度　,0,060,200,年　次  ,1,040,120,期間指定,"
        'Xmlラジオ3
        mXml画面定義.Xmlラジオ3 = _
        "　Dummy,0,タイプ指定  ,010,336,200,205,1,040,040,粗利率  ,1,040,080,昨年比  ,1,040,120,構成比  ,0,040,160,予算比  ,0,060,200,年　次  ,0,060,240,期間指定,"

        'Xml帳票ヘッダー
        mXml画面定義.Xml帳票ヘッダーA = "Dummy,店舗,順位,商品,商品名称,売価,合計,定価,原価,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        ' Headers B to D hold only empty fields, but they carry enough commas for
        ' sub帳票ヘッダー項目定義変換処理 to read indexes 1 to 30 without running off the array.
        mXml画面定義.Xml帳票ヘッダーB = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーC = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーD = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"

        'Xmlプリンター
        mXml画面定義.Xmlプリンター = ""

        ' Overwrites the file (append False) in Shift_JIS, the same encoding subXml_画面定義_Read
        ' expects.
        Dim sw = New System.IO.StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        serializer.Serialize(sw, mXml画面定義)  'XMLファイルに出力する
        sw.Close()
    End Sub

    ''' <summary>
    ''' Splits every record on commas and hands each array to its parser with a fixed target index:
    ''' the title and items into gudt項目Data 0 to 15, checkboxes, radios and headers into their own
    ''' arrays, the printer name into gstrPrinterNm, and finally the command line into
    ''' gudtCommandData.
    ''' </summary>
    Private Sub subXml_to_項目Data()
        Dim w_strDataArray() As String
        Dim w_intI As Integer

        'シーケンス ***↓************************************************(1/16)９、１３
        With gudt項目Data(C_基本)
            .mintHome = C_レポート
        End With
        'シーケンス ***↑************************************************(1/16)
        '基本設定　↓**************************************************(1/16)
        '   キーフラグ　１で設定、引渡し対象
        '   キー　１で設定、引渡し対象
        w_strDataArray = Split(mXml画面定義.Xmlタイトル, ",")
        ' The title record goes through the same item parser as the others, so it must also have
        ' at least 19 fields.
        w_intI = C_基本     '0
        Call sub各項目定義変換処理(w_strDataArray, w_intI)
        '基本設定　↑**************************************************(1/16)

#Region "Set項目"
        'Xml店舗
        w_strDataArray = Split(mXml画面定義.Xml店舗, ",")
        w_intI = C_店舗     '1
        Call sub各項目定義変換処理(w_strDataArray, w_intI)

        'Xml年月
        w_strDataArray = Split(mXml画面定義.Xml年月, ",")
        w_intI = C_年月     '2
        Call sub各項目定義変換処理(w_strDataArray, w_intI)

        'Xml日付
        w_strDataArray = Split(mXml画面定義.Xml日付, ",")
        w_intI = C_日付     '3
        Call sub各項目定義変換処理(w_strDataArray, w_intI)

        'Xml大分類
        w_strDataArray = Split(mXml画面定義.Xml大分類, ",")
        w_intI = C_大分     '4
        Call sub各項目定義変換処理(w_strDataArray, w_intI)

        'Xml分類
        w_strDataArray = Split(mXml画面定義.Xml分類, ",")
        w_intI = C_分類     '5
        Call sub各項目定義変換処理(w_strDataArray, w_intI)

        'Xml部門
        w_strDataArray = Split(mXml画面定義.Xml部門, ",")
        w_intI = C_部門     '6
        Call sub各項目定義変換処理(w_strDataArray, w_intI)

        'Xml仕入先
        w_strDataArray = Split(mXml画面定義.Xml仕入先, ",")
        w_intI = C_仕入先     '7
        Call sub各項目定義変換処理(w_strDataArray, w_intI)

        'Xmlメーカー
        w_strDataArray = Split(mXml画面定義.Xmlメーカー, ",")
        w_intI = C_メーカー     '8
        Call sub各項目定義変換処理(w_strDataArray, w_intI)

        'Xml商品
        w_strDataArray = Split(mXml画面定義.Xml商品, ",")
        w_intI = C_商品     '9
        Call sub各項目定義変換処理(w_strDataArray, w_intI)

        'Xml得意先
        w_strDataArray = Split(mXml画面定義.Xml得意先, ",")
        w_intI = C_得意先     '10
        Call sub各項目定義変換処理(w_strDataArray, w_intI)

        'Xml担当者
        w_strDataArray = Split(mXml画面定義.Xml担当者, ",")
        w_intI = C_担当者     '11
        Call sub各項目定義変換処理(w_strDataArray, w_intI)

        'Xmlクラス
        w_strDataArray = Split(mXml画面定義.Xmlクラス, ",")
        w_intI = C_クラス     '12
        Call sub各項目定義変換処理(w_strDataArray, w_intI)

        'Xml委託
        w_strDataArray = Split(mXml画面定義.Xml委託, ",")
        w_intI = C_委託    '13
        Call sub各項目定義変換処理(w_strDataArray, w_intI)

        'Xmlレポート
        w_strDataArray = Split(mXml画面定義.Xmlレポート, ",")
        w_intI = C_レポート     '14
        Call sub各項目定義変換処理(w_strDataArray, w_intI)

        'Xmlレジ
        w_strDataArray = Split(mXml画面定義.Xmlレジ, ",")
        w_intI = C_レジ     '15
        Call sub各項目定義変換処理(w_strDataArray, w_intI)
#End Region

        'Xmlチェック1
        w_strDataArray = Split(mXml画面定義.Xmlチェック1, ",")
        ' Checkbox and radio records share one layout, which has 31 fields including the
        ' placeholder. Each is parsed by its own method into its own array.
        w_intI = C_チェック1     '1
        Call subチェックボックス定義変換処理(w_strDataArray, w_intI)

        'Xmlチェック2
        w_strDataArray = Split(mXml画面定義.Xmlチェック2, ",")
        w_intI = C_チェック2     '2
        Call subチェックボックス定義変換処理(w_strDataArray, w_intI)

        'Xmlラジオ1
        w_strDataArray = Split(mXml画面定義.Xmlラジオ1, ",")
        w_intI = C_ラジオ1     '1
        Call subラジオボックス定義変換処理(w_strDataArray, w_intI)
        'Xmlラジオ2
        w_strDataArray = Split(mXml画面定義.Xmlラジオ2, ",")
        w_intI = C_ラジオ2     '2
        Call subラジオボックス定義変換処理(w_strDataArray, w_intI)
        'Xmlラジオ3
        w_strDataArray = Split(mXml画面定義.Xmlラジオ3, ",")
        w_intI = C_ラジオ3     '3
        Call subラジオボックス定義変換処理(w_strDataArray, w_intI)

        'Xml帳票ヘッダー
        w_strDataArray = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        w_intI = C_ヘッダー1     '1
        Call sub帳票ヘッダー項目定義変換処理(w_strDataArray, w_intI)
        w_strDataArray = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        w_intI = C_ヘッダー2     '2
        Call sub帳票ヘッダー項目定義変換処理(w_strDataArray, w_intI)
        w_strDataArray = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        w_intI = C_ヘッダー3     '3
        Call sub帳票ヘッダー項目定義変換処理(w_strDataArray, w_intI)
        w_strDataArray = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        w_intI = C_ヘッダー4     '4
        Call sub帳票ヘッダー項目定義変換処理(w_strDataArray, w_intI)

        'Xmlプリンター
        gstrPrinterNm = mXml画面定義.Xmlプリンター

        '起動パラメータ
        w_strDataArray = Split(mstrCommand, ",")
        ' The command line is split the same way as the records. The parser reads at most five of
        ' the values.
        Call subＣｏｍｍａｎｄ項目定義変換処理(w_strDataArray)
    End Sub


    ''' <summary>
    ''' Copies the first five comma fields into gudtCommandData(1) to (5), shifted up by one index.
    ''' Fields past the fifth are ignored, and slots with no matching field keep their previous
    ''' value.
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)
        Dim w_int As Integer
        For w_int = 0 To strData.GetUpperBound(0)
            Select Case w_int
                Case 0
                    gudtCommandData(1).mstrConnand = strData(0)
                Case 1
                    gudtCommandData(2).mstrConnand = strData(1)
                Case 2
                    gudtCommandData(3).mstrConnand = strData(2)
                Case 3
                    gudtCommandData(4).mstrConnand = strData(3)
                Case 4
                    gudtCommandData(5).mstrConnand = strData(4)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Copies fields 1 to 30 into header names 1 to 30. A record with fewer than 31 fields throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm1 = strData(1)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2 = strData(2)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm3 = strData(3)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm4 = strData(4)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm5 = strData(5)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm6 = strData(6)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm7 = strData(7)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm8 = strData(8)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm9 = strData(9)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm10 = strData(10)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm11 = strData(11)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm12 = strData(12)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm13 = strData(13)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm14 = strData(14)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm15 = strData(15)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm16 = strData(16)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm17 = strData(17)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm18 = strData(18)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm19 = strData(19)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm20 = strData(20)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm21 = strData(21)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm22 = strData(22)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm23 = strData(23)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm24 = strData(24)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm25 = strData(25)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm26 = strData(26)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm27 = strData(27)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm28 = strData(28)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm29 = strData(29)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm30 = strData(30)

    End Sub
    ''' <summary>
    ''' Fields 1 to 6 hold the group flag, caption, position and size. Fields 7 to 30 hold six boxes
    ''' of four fields each (flag, X, Y, label), starting at 7, 11, 15, 19, 23 and 27. CBool turns
    ''' "1" into True and "0" into False.
    ''' </summary>
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        With gudtチェックボックス項目Data(intI)
            .mintFlag = CInt(strData(1))
            .mstrGbxNm = strData(2)
            .mintLocationX = CInt(strData(3))
            .mintLocationY = CInt(strData(4))
            .mintSizeWidth = CInt(strData(5))
            .mintSizeHeight = CInt(strData(6))

            .mblnchkNm1Flag = CBool(strData(7))
            .mintchkNm1_X = CInt(strData(8))
            .mintchkNm1_Y = CInt(strData(9))
            .mstrchkNm1 = strData(10)

            .mblnchkNm2Flag = CBool(strData(11))
            .mintchkNm2_X = CInt(strData(12))
            .mintchkNm2_Y = CInt(strData(13))
            .mstrchkNm2 = strData(14)

            .mblnchkNm3Flag = CBool(strData(15))
            .mintchkNm3_X = CInt(strData(16))
            .mintchkNm3_Y = CInt(strData(17))
            .mstrchkNm3 = strData(18)

            .mblnchkNm4Flag = CBool(strData(19))
            .mintchkNm4_X = CInt(strData(20))
            .mintchkNm4_Y = CInt(strData(21))
            .mstrchkNm4 = strData(22)

            .mblnchkNm5Flag = CBool(strData(23))
            .mintchkNm5_X = CInt(strData(24))
            .mintchkNm5_Y = CInt(strData(25))
            .mstrchkNm5 = strData(26)

            .mblnchkNm6Flag = CBool(strData(27))
            .mintchkNm6_X = CInt(strData(28))
            .mintchkNm6_Y = CInt(strData(29))
            .mstrchkNm6 = strData(30)
        End With
    End Sub

    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        With gudtラジオボックス項目Data(intI)
            .mintFlag = CInt(strData(1))
            .mstrGbxNm = strData(2)
            .mintLocationX = CInt(strData(3))
            .mintLocationY = CInt(strData(4))
            .mintSizeWidth = CInt(strData(5))
            .mintSizeHeight = CInt(strData(6))

            .mblnchkNm1Flag = CBool(strData(7))
            .mintchkNm1_X = CInt(strData(8))
            .mintchkNm1_Y = CInt(strData(9))
            .mstrchkNm1 = strData(10)

            .mblnchkNm2Flag = CBool(strData(11))
            .mintchkNm2_X = CInt(strData(12))
            .mintchkNm2_Y = CInt(strData(13))
            .mstrchkNm2 = strData(14)

            .mblnchkNm3Flag = CBool(strData(15))
            .mintchkNm3_X = CInt(strData(16))
            .mintchkNm3_Y = CInt(strData(17))
            .mstrchkNm3 = strData(18)

            .mblnchkNm4Flag = CBool(strData(19))
            .mintchkNm4_X = CInt(strData(20))
            .mintchkNm4_Y = CInt(strData(21))
            .mstrchkNm4 = strData(22)

            .mblnchkNm5Flag = CBool(strData(23))
            .mintchkNm5_X = CInt(strData(24))
            .mintchkNm5_Y = CInt(strData(25))
            .mstrchkNm5 = strData(26)

            .mblnchkNm6Flag = CBool(strData(27))
            .mintchkNm6_X = CInt(strData(28))
            .mintchkNm6_Y = CInt(strData(29))
            .mstrchkNm6 = strData(30)
        End With
    End Sub

    ''' <summary>
    ''' Item records need at least 19 fields. Text that is not numeric in a CInt or CLng field
    ''' throws.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        ' Fields 1 to 18 map in order to the item properties. Field 0 is skipped.
        With gudt項目Data(intI)
            .mstrName = strData(1)
            .mintFlag = CInt(strData(2))
            .mintKey = CInt(strData(3))
            .mintPosX = CInt(strData(4))
            .mintPosY = CInt(strData(5))
            .mintIndex = CInt(strData(6))
            .mintTabStop = CInt(strData(7))
            .mintHome = CInt(strData(8))
            .mintOrder = CInt(strData(9))
            .mintNoteFlag = CInt(strData(10))
            .mstrNoteContents = strData(11)
            .mintToTxtFlag = CInt(strData(12))
            .mlngInitFrom = CLng(strData(13))
            .mlngInitTo = CLng(strData(14))
            .mintNnsMaxByte = CInt(strData(15))
            .mintCopyFlag = CInt(strData(16))
            .mstrMemo1 = strData(17)
            .mstrMemo2 = strData(18)
        End With

    End Sub

#End Region

#Region "データテーブル定義"
    ''' <summary>
    ''' gdtbMain has one row per store, SUB and product, with TENPO, SUB and SYOHN as the primary
    ''' key so Rows.Find can locate a row. KOSU_1 to KOSU_12 take one month each, in the order of
    ''' gudtDataHani. KOSU_T is their sum, and LANK is filled by the ranking step. A default of 0
    ''' lets a new row be added to directly.
    ''' </summary>
    Private Sub subMainDataTable_Set()
        Dim w_Key(2) As DataColumn

        gdtbMain.Clear()
        w_Key(0) = gdtbMain.Columns.Add("TENPO", GetType(Integer))
        w_Key(1) = gdtbMain.Columns.Add("SUB", GetType(Integer))
        w_Key(2) = gdtbMain.Columns.Add("SYOHN", GetType(Long))
        gdtbMain.Columns("TENPO").DefaultValue = 0
        gdtbMain.Columns("SUB").DefaultValue = 0
        gdtbMain.Columns("SYOHN").DefaultValue = 0
        gdtbMain.PrimaryKey = w_Key
        gdtbMain.Columns.Add("LANK", GetType(Integer))
        gdtbMain.Columns("LANK").DefaultValue = 0
        gdtbMain.Columns.Add("KOSU_T", GetType(Decimal))
        gdtbMain.Columns("KOSU_T").DefaultValue = 0
        gdtbMain.Columns.Add("KOSU_1", GetType(Decimal))
        gdtbMain.Columns("KOSU_1").DefaultValue = 0
        gdtbMain.Columns.Add("KOSU_2", GetType(Decimal))
        gdtbMain.Columns("KOSU_2").DefaultValue = 0
        gdtbMain.Columns.Add("KOSU_3", GetType(Decimal))
        gdtbMain.Columns("KOSU_3").DefaultValue = 0
        gdtbMain.Columns.Add("KOSU_4", GetType(Decimal))
        gdtbMain.Columns("KOSU_4").DefaultValue = 0
        gdtbMain.Columns.Add("KOSU_5", GetType(Decimal))
        gdtbMain.Columns("KOSU_5").DefaultValue = 0
        gdtbMain.Columns.Add("KOSU_6", GetType(Decimal))
        gdtbMain.Columns("KOSU_6").DefaultValue = 0
        gdtbMain.Columns.Add("KOSU_7", GetType(Decimal))
        gdtbMain.Columns("KOSU_7").DefaultValue = 0
        gdtbMain.Columns.Add("KOSU_8", GetType(Decimal))
        gdtbMain.Columns("KOSU_8").DefaultValue = 0
        gdtbMain.Columns.Add("KOSU_9", GetType(Decimal))
        gdtbMain.Columns("KOSU_9").DefaultValue = 0
        gdtbMain.Columns.Add("KOSU_10", GetType(Decimal))
        gdtbMain.Columns("KOSU_10").DefaultValue = 0
        gdtbMain.Columns.Add("KOSU_11", GetType(Decimal))
        gdtbMain.Columns("KOSU_11").DefaultValue = 0
        gdtbMain.Columns.Add("KOSU_12", GetType(Decimal))
        gdtbMain.Columns("KOSU_12").DefaultValue = 0
    End Sub

    ''' <summary>
    ''' gdtbSyohn_Sub is keyed by store and product and holds a name plus UKIN, TEIKA and DKIN. This
    ''' form only defines its schema and clears it.
    ''' </summary>
    Private Sub subgdtbSyohn_Sub_Set()
        Dim w_Key(1) As DataColumn

        gdtbSyohn_Sub.Clear()
        w_Key(0) = gdtbSyohn_Sub.Columns.Add("TENPO", GetType(Integer))
        w_Key(1) = gdtbSyohn_Sub.Columns.Add("SYOHN", GetType(Long))
        gdtbSyohn_Sub.Columns("TENPO").DefaultValue = 0
        gdtbSyohn_Sub.Columns("SYOHN").DefaultValue = 0
        gdtbSyohn_Sub.PrimaryKey = w_Key
        gdtbSyohn_Sub.Columns.Add("NAME", GetType(String))
        gdtbSyohn_Sub.Columns("NAME").DefaultValue = ""
        gdtbSyohn_Sub.Columns.Add("UKIN", GetType(Decimal))
        gdtbSyohn_Sub.Columns("UKIN").DefaultValue = 0
        gdtbSyohn_Sub.Columns.Add("TEIKA", GetType(Decimal))
        gdtbSyohn_Sub.Columns("TEIKA").DefaultValue = 0
        gdtbSyohn_Sub.Columns.Add("DKIN", GetType(Decimal))
        gdtbSyohn_Sub.Columns("DKIN").DefaultValue = 0
    End Sub
#End Region

#Region "集計処理"
    ''' <summary>
    ''' Feeds every row the detail form returned for one month into gdtbMain. intType is that
    ''' month's slot number, from 1 to 12.
    ''' </summary>
    Private Sub subdtbData_To_dtbMain_Syori(ByVal intType As Integer)
        Dim w_int As Integer
        Dim w_intCnt As Integer

        With gFrm集計明細
            w_intCnt = .gudtOutTable_1.Rows.Count
            For w_int = 0 To w_intCnt - 1
                Call subRowData_Syori(intType, .gudtOutTable_1.Rows(w_int))
            Next
        End With
    End Sub

    ''' <summary>
    ''' Reads store, product and quantity into gItemData with SUB fixed at 0, then adds the quantity
    ''' to the store's own row, the 99999 total row, or both, depending on the two checkboxes. For
    ''' example, if product P sells 3 at store 1 and 2 at store 2 in month 1, the rows (1,0,P),
    ''' (2,0,P) and (99999,0,P) get KOSU_1 values of 3, 2 and 5.
    ''' </summary>
    Private Sub subRowData_Syori(ByVal intTYpe As Integer, ByVal dROW As DataRow)
        Dim w_decKosu As Decimal = 0
        Dim w_Key(2) As Object
        Dim w_Find(0) As Object
        Dim w_Row As DataRow

        gItemData.intTENPO = CInt(dROW.Item("GTENPO"))
        gItemData.intSUB = 0
        gItemData.lngSYOHN = CLng(dROW.Item("GSYOHN"))
        gItemData.decKosu = CDec(dROW.Item("URIALL_KOSU"))

        '個別店舗
        If gblnItemTenpo Then
            w_Key(0) = gItemData.intTENPO
            w_Key(1) = gItemData.intSUB
            w_Key(2) = gItemData.lngSYOHN
            w_Row = gdtbMain.Rows.Find(w_Key)
            If w_Row Is Nothing Then
                Call subMain_Insert(intTYpe)
            Else
                Call subMain_Update(intTYpe, w_Row)
            End If
        End If

        '店舗合計
        If gblnAllTenpo Then
            ' intTENPO is overwritten with 99999 here, so the individual-store step has to run
            ' before this one.
            gItemData.intTENPO = 99999
            w_Key(0) = gItemData.intTENPO
            w_Key(1) = gItemData.intSUB
            w_Key(2) = gItemData.lngSYOHN
            w_Row = gdtbMain.Rows.Find(w_Key)
            If w_Row Is Nothing Then
                Call subMain_Insert(intTYpe)
            Else
                Call subMain_Update(intTYpe, w_Row)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The new row gets its key and then goes through subMain_Update while still detached. The
    ''' column defaults of 0 make the first sum equal the quantity itself. The row is added to the
    ''' table last.
    ''' </summary>
    Private Sub subMain_Insert(ByVal intType As Integer)
        Dim w_Row As DataRow = gdtbMain.NewRow

        w_Row.Item("TENPO") = gItemData.intTENPO
        w_Row.Item("SUB") = gItemData.intSUB
        w_Row.Item("SYOHN") = gItemData.lngSYOHN
        Call subMain_Update(intType, w_Row)
        gdtbMain.Rows.Add(w_Row)
    End Sub

    ''' <summary>
    ''' KOSU_T always grows by the quantity. The month column is chosen by intType, and a value
    ''' outside 1 to 12 adds to KOSU_T only.
    ''' </summary>
    Private Sub subMain_Update(ByVal intType As Integer, ByVal rowFind As DataRow)
        rowFind.Item("KOSU_T") = CDec(rowFind.Item("KOSU_T")) + gItemData.decKosu
        Select Case intType
            Case 1
                rowFind.Item("KOSU_1") = CDec(rowFind.Item("KOSU_1")) + gItemData.decKosu
            Case 2
                rowFind.Item("KOSU_2") = CDec(rowFind.Item("KOSU_2")) + gItemData.decKosu
            Case 3
                rowFind.Item("KOSU_3") = CDec(rowFind.Item("KOSU_3")) + gItemData.decKosu
            Case 4
                rowFind.Item("KOSU_4") = CDec(rowFind.Item("KOSU_4")) + gItemData.decKosu
            Case 5
                rowFind.Item("KOSU_5") = CDec(rowFind.Item("KOSU_5")) + gItemData.decKosu
            Case 6
                rowFind.Item("KOSU_6") = CDec(rowFind.Item("KOSU_6")) + gItemData.decKosu
            Case 7
                rowFind.Item("KOSU_7") = CDec(rowFind.Item("KOSU_7")) + gItemData.decKosu
            Case 8
                rowFind.Item("KOSU_8") = CDec(rowFind.Item("KOSU_8")) + gItemData.decKosu
            Case 9
                rowFind.Item("KOSU_9") = CDec(rowFind.Item("KOSU_9")) + gItemData.decKosu
            Case 10
                rowFind.Item("KOSU_10") = CDec(rowFind.Item("KOSU_10")) + gItemData.decKosu
            Case 11
                rowFind.Item("KOSU_11") = CDec(rowFind.Item("KOSU_11")) + gItemData.decKosu
            Case 12
                rowFind.Item("KOSU_12") = CDec(rowFind.Item("KOSU_12")) + gItemData.decKosu
        End Select
    End Sub

    ''' <summary>
    ''' Resets the detail form's parameters and fills the filter slots: 3 for store, 4 to 12 for the
    ''' item ranges, 19 and 20 for the last two. A range becomes a filter only when it is narrower
    ''' than the full span, so store From 0 To 99999 adds no filter while From 1 To 5 filters stores
    ''' 1 to 5. A single processing store is always fixed as both bounds.
    ''' </summary>
    Private Sub sub集計明細_共通項目作成()
        With gFrm集計明細
            .subPara_new()
            .gintDataTableNo = 1
            .gintBaraType = 0
            .gblnFrmDisp = True
            .gintTanaDate = 0
            ' Passes an Oracle optimizer hint text for the index on urtzm through slot 4 of
            ' gParaヒント.
            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_1) */ "

            '店舗
            If gudt項目Data(C_店舗).mintFlag = 1 Then
                If gintIni処理店舗 = 99999 Then
                    If CLng(gFrmプリント範囲.txt店舗From.Text) = 0 And CLng(gFrmプリント範囲.txt店舗To.Text) >= 99999 Then
                        .gPara基本(3).blnWhereFlag = False
                    Else
                        .gPara基本(3).blnWhereFlag = True
                        .gPara基本(3).lngFrom = CLng(gFrmプリント範囲.txt店舗From.Text)
                        .gPara基本(3).lngTo = CLng(gFrmプリント範囲.txt店舗To.Text)
                    End If
                Else
                    .gPara基本(3).blnWhereFlag = True
                    .gPara基本(3).lngFrom = gintIni処理店舗
                    .gPara基本(3).lngTo = gintIni処理店舗
                End If
            End If

            '年月
            .gPara基本(1).blnWhereFlag = True

            '大分類
            If gudt項目Data(C_大分).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt大分類From.Text) = 0 And CLng(gFrmプリント範囲.txt大分類To.Text) >= 9999 Then
                Else
                    .gPara基本(4).blnWhereFlag = True
                    .gPara基本(4).lngFrom = CLng(gFrmプリント範囲.txt大分類From.Text)
                    .gPara基本(4).lngTo = CLng(gFrmプリント範囲.txt大分類To.Text)
                End If
            End If

            '分類
            If gudt項目Data(C_分類).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt分類From.Text) = 0 And CLng(gFrmプリント範囲.txt分類To.Text) >= 9999 Then
                Else
                    .gPara基本(5).blnWhereFlag = True
                    .gPara基本(5).lngFrom = CLng(gFrmプリント範囲.txt分類From.Text)
                    .gPara基本(5).lngTo = CLng(gFrmプリント範囲.txt分類To.Text)
                End If
            End If

            '部門
            If gudt項目Data(C_部門).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt部門From.Text) = 0 And CLng(gFrmプリント範囲.txt部門To.Text) >= 9999 Then
                Else
                    .gPara基本(6).blnWhereFlag = True
                    .gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
                    .gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門To.Text)
                End If
            End If

            '仕入先
            If gudt項目Data(C_仕入先).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt仕入先From.Text) = 0 And CLng(gFrmプリント範囲.txt仕入先To.Text) >= 999999 Then
                Else
                    .gPara基本(7).blnWhereFlag = True
                    .gPara基本(7).lngFrom = CLng(gFrmプリント範囲.txt仕入先From.Text)
                    .gPara基本(7).lngTo = CLng(gFrmプリント範囲.txt仕入先To.Text)
                End If
            End If

            'メーカー
            If gudt項目Data(C_メーカー).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtメーカーFrom.Text) = 0 And CLng(gFrmプリント範囲.txtメーカーTo.Text) >= 999999999 Then
                Else
                    .gPara基本(8).blnWhereFlag = True
                    .gPara基本(8).lngFrom = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
                    .gPara基本(8).lngTo = CLng(gFrmプリント範囲.txtメーカーTo.Text)
                End If
            End If

            'クラス
            If gudt項目Data(C_クラス).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtクラスFrom.Text) = 0 And CLng(gFrmプリント範囲.txtクラスTo.Text) >= 9999 Then
                Else
                    .gPara基本(9).blnWhereFlag = True
                    .gPara基本(9).lngFrom = CLng(gFrmプリント範囲.txtクラスFrom.Text)
                    .gPara基本(9).lngTo = CLng(gFrmプリント範囲.txtクラスTo.Text)
                End If
            End If

            '商品
            If gudt項目Data(C_商品).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt商品From.Text) = 0 And CLng(gFrmプリント範囲.txt商品To.Text) >= 9999999999999 Then
                Else
                    .gPara基本(10).blnWhereFlag = True
                    .gPara基本(10).lngFrom = CLng(gFrmプリント範囲.txt商品From.Text)
                    .gPara基本(10).lngTo = CLng(gFrmプリント範囲.txt商品To.Text)
                End If
            End If

            '担当者
            If gudt項目Data(C_担当者).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt担当者From.Text) = 0 And CLng(gFrmプリント範囲.txt担当者To.Text) >= 9999999999999 Then
                Else
                    .gPara基本(11).blnWhereFlag = True
                    .gPara基本(11).lngFrom = CLng(gFrmプリント範囲.txt担当者From.Text)
                    .gPara基本(11).lngTo = CLng(gFrmプリント範囲.txt担当者To.Text)
                End If
            End If

            '得意先
            If gudt項目Data(C_得意先).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt得意先From.Text) = 0 And CLng(gFrmプリント範囲.txt得意先To.Text) >= 9999999999999 Then
                Else
                    .gPara基本(12).blnWhereFlag = True
                    .gPara基本(12).lngFrom = CLng(gFrmプリント範囲.txt得意先From.Text)
                    .gPara基本(12).lngTo = CLng(gFrmプリント範囲.txt得意先To.Text)
                End If
            End If

            '委託
            If gudt項目Data(C_委託).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt委託From.Text) = 0 And CLng(gFrmプリント範囲.txt委託To.Text) = 999999999 Then
                Else
                    .gPara基本(19).blnWhereFlag = True
                    .gPara基本(19).lngFrom = CLng(gFrmプリント範囲.txt委託From.Text)
                    .gPara基本(19).lngTo = CLng(gFrmプリント範囲.txt委託To.Text)
                End If
            End If

            'レジ
            If gudt項目Data(C_レジ).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtレジFrom.Text) = 0 And CLng(gFrmプリント範囲.txtレジTo.Text) >= 9999 Then
                Else
                    .gPara基本(20).blnWhereFlag = True
                    .gPara基本(20).lngFrom = CLng(gFrmプリント範囲.txtレジFrom.Text)
                    .gPara基本(20).lngTo = CLng(gFrmプリント範囲.txtレジTo.Text)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Uses the same chooser as the CSV path with a PDF filter and the PDF folder. The file name
    ''' removes only full-width spaces from the title. A nonzero status shows message 21, 23 or 20
    ''' in the footer, and the status is returned so the caller can stop.
    ''' </summary>
    Private Function subPDFFile_Out() As Integer

        '項目設定
        gobjCommDB.mstrCSV_Write_Title = Replace(gHeaderTitle, "　", "") & "ＰＤＦ書出し"
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
        gobjCommDB.mstrCSV_Write_Name = Replace(gHeaderTitle, "　", "") & "_" & gstrPGMID & ".PDF"
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"

        'PDF書込み先選択
        Call gobjCommDB.pfcCSV_Write_Main()
        Dim w_Status As Integer = gobjCommDB.mintCSV_Write_Status
        If w_Status <> 0 Then
            If w_Status = 1 Then
                '警告メッセージ表示
                With gobjCommDB
                    If .FncGET_MSG(21, 21) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            ElseIf w_Status = 2 Then
                '警告メッセージ表示
                With gobjCommDB
                    If .FncGET_MSG(23, 23) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            Else
                '警告メッセージ表示
                With gobjCommDB
                    If .FncGET_MSG(20, 20) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End If
        End If
        Return w_Status
    End Function
#End Region

    ''' <summary>
    ''' The progress bar runs to 17: 1 after clearing, month n at n+2 (so months 1 to 12 use 3 to
    ''' 14), 15 for ranking, 16 for the final sort and 17 at the end. The results are left in
    ''' gdtbMain and their count in mdecRec_Cnt.
    ''' </summary>
    Private Sub subプリント実行処理()

        Dim w_int As Integer
        Dim w_Row As DataRow
        Dim w_strSelect As String = _
                  "TENPO , SUB , SYOHN "
        Dim w_dtb As DataTable
        Dim w_dvw As DataView
        Dim w_drwM As DataRowView
        Dim w_intX As Integer
        Dim w_intY As Integer

        With gFrmプリント範囲
            .CntFP.mcntFPintPbar(0) = 17
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)
            .CntFP.Refresh()

            '項目選択状態の取得
            gblnItemTenpo = gFrmプリント範囲.chk1_1.Checked
            gblnAllTenpo = gFrmプリント範囲.chk1_2.Checked

            gdtbMain.Clear()

            .CntFP.mcntFPintPbar(1) = 1
            .CntFP.cntsubFP_Disp(6)
            .CntFP.Refresh()

            ' Date ranges are built first, because the loop below reads gudtDataHani and
            ' gintDate_Max. The group settings come after sub集計明細_共通項目作成, which begins with
            ' subPara_new.
            Call sub日付範囲_Set()
            Call sub集計明細_共通項目作成()
            ' Slot 3 is the store filter and slot 10 is the product filter, the same slots used in
            ' sub集計明細_共通項目作成.
            gFrm集計明細.gPara基本(3).intGroup = C_基本
            gFrm集計明細.gPara基本(10).intGroup = C_バラ

            ' Slot 51 of gPara取得 and slot 1 of gPara明細 are flagged on for every monthly query.
            gFrm集計明細.gPara取得(51).blnGetFlag = True

            gFrm集計明細.gPara明細(1).blnGetFlag = True

            '区間集計
            For w_int = 1 To gintDate_Max

                .CntFP.mcntFPintPbar(1) = w_int + 2
                .CntFP.cntsubFP_Disp(6)
                .CntFP.Refresh()

                ' For each month the year-month filter is set to that month's start and end, and
                ' the detail form is shown modally to run the query. Any rows it returns are
                ' folded into gdtbMain under that month number.
                With gFrm集計明細
                    .gPara基本(1).blnWhereFlag = True
                    .gPara基本(1).lngFrom = gudtDataHani(w_int).intDate_S
                    .gPara基本(1).lngTo = gudtDataHani(w_int).intDate_E

                    .ShowDialog()

                    If .gudtOutTable_1.Rows.Count > 0 Then
                        Call subdtbData_To_dtbMain_Syori(w_int)
                    End If
                End With
            Next

            If gdtbMain.Rows.Count > 0 Then

                .CntFP.mcntFPintPbar(1) = 15
                .CntFP.cntsubFP_Disp(6)
                .CntFP.Refresh()

                'テーブル複製
                w_dvw = gdtbMain.DefaultView
                w_dtb = gdtbMain.Clone

                '順位付け用ソートの設定
                w_dvw.Sort = " TENPO , KOSU_T DESC "

                For Each w_drwM In w_dvw
                    w_dtb.ImportRow(w_drwM.Row)
                Next
                gdtbMain.Clear()
                gdtbMain = w_dtb

                ' Ranks restart at 1 whenever TENPO changes, and w_intX starts at 0 so the first
                ' store also resets. A store with totals 10, 7 and 7 gets ranks 1, 2 and 3, so
                ' ties get separate ranks in sort order. The 99999 total rows are ranked as their
                ' own group.
                w_intX = 0
                w_intY = 0

                For w_int = 0 To gdtbMain.Rows.Count - 1
                    w_Row = gdtbMain.Rows(w_int)
                    If w_intX <> CInt(w_Row.Item("TENPO")) Then
                        w_intY = 0
                    End If
                    w_intY = w_intY + 1
                    w_Row.Item("LANK") = w_intY
                    w_intX = CInt(w_Row.Item("TENPO"))
                Next
                ' Runs backwards so that removing a row does not shift the rows still to be
                ' checked. Rows ranked above the number in txtレポートFrom are removed, so a limit of
                ' 3 keeps ranks 1 to 3 for each store.
                For w_int = gdtbMain.Rows.Count - 1 To 0 Step -1
                    w_Row = gdtbMain.Rows(w_int)
                    If CInt(w_Row.Item("LANK")) > CInt(gFrmプリント範囲.txtレポートFrom.Text) Then
                        gdtbMain.Rows.Remove(w_Row)
                    End If
                Next

                .CntFP.mcntFPintPbar(1) = 16
                .CntFP.cntsubFP_Disp(6)
                .CntFP.Refresh()

                'テーブル複製
                w_dvw = gdtbMain.DefaultView
                w_dtb = gdtbMain.Clone
                'ソートの設定
                w_dvw.Sort = w_strSelect
                For Each w_drwM In w_dvw
                    w_dtb.ImportRow(w_drwM.Row)
                Next
                gdtbMain.Clear()
                gdtbMain = w_dtb


            End If

            .CntFP.mcntFPintPbar(1) = 17
            .CntFP.cntsubFP_Disp(6)
            .CntFP.Refresh()

            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)

            ' Zero rows shows message 15, moves focus to the store field if it is enabled or else
            ' to the start date, and clears the bar. The caller skips output when mdecRec_Cnt is
            ' zero.
            mdecRec_Cnt = gdtbMain.Rows.Count
            If mdecRec_Cnt = 0 Then
                With gobjCommDB
                    If .FncGET_MSG(15, 15) Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                If .txt店舗From.Enabled Then
                    .txt店舗From.Focus()
                Else
                    .txt日付From.Focus()
                End If
                .CntFP.mcntFPintPbar(1) = 0
                .CntFP.cntsubFP_Disp(6)
            End If

        End With

    End Sub

#Region "日付範囲設定処理"
    ''' <summary>
    ''' Turns the period option into up to twelve month slots. Mode 1 starts at the year start, mode
    ''' 2 covers the twelve months ending with the month of the start date, and mode 6 runs from the
    ''' start date for the counted months plus one. For any other gintRbnFlag2, gintDate_Max stays 0
    ''' and no month is queried.
    ''' </summary>
    Private Sub sub日付範囲_Set()
        Dim w_intMin As Integer
        Dim w_intMax As Integer
        Dim w_int As Integer
        Dim w_dtmDate As Date

        w_intMin = CInt(Replace(gFrmプリント範囲.txt日付From.Text, "/", ""))
        w_intMax = CInt(Replace(gFrmプリント範囲.txt日付To.Text, "/", ""))


        With gobj日付管理
            .mint週開始 = gintIni週開始曜日
            .mint期首 = gint期首
            .mint締日 = gint締日

            'データ範囲のクリア
            For w_int = 1 To 12
                gudtDataHani(w_int).intDate_S = 0
                gudtDataHani(w_int).intDate_E = 0
                gudtDataHani(w_int).strDate = ""
            Next

            gintDate_Max = 0

            Select Case gintRbnFlag2
                Case 1
                    .mintStartDate = w_intMin
                    .mintEndDate = w_intMin
                    .Fnc日付範囲取得()
                    .Fnc年月範囲取得()
                    ' Format with "0000/00/00" turns an eight-digit yyyyMMdd value into
                    ' "yyyy/MM/dd" text that CDate can parse.
                    w_dtmDate = CDate(Format(.mintStart年日付, "0000/00/00"))
                    Call sub日付範囲_Set_Sub(w_dtmDate, 12)
                Case 2
                    .mintStartDate = w_intMin
                    .mintEndDate = w_intMin
                    .Fnc日付範囲取得()
                    .Fnc年月範囲取得()
                    w_dtmDate = CDate(Format(.mintStart月日付, "0000/00/00"))
                    ' Starting eleven months before the month of the start date gives twelve
                    ' slots, and the last one is the month containing that date.
                    Call sub日付範囲_Set_Sub(w_dtmDate.AddMonths(-11), 12)
                Case 6
                    w_dtmDate = CDate(Format(w_intMin, "0000/00/00"))
                    .mintStartDate = w_intMin
                    .mintEndDate = w_intMax
                    .Fnc日付範囲取得()
                    Call sub日付範囲_Set_Sub(w_dtmDate, (.mint通算月数 + 1))
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Sets gintDate_Max to intMax and fills slots 1 to intMax. Slot i comes from adding i−1 months
    ''' to the start, asking gobj日付管理 for that month's start and end dates, and labelling the slot
    ''' "yy/MM" from the end date. AddMonths clamps day 31 to the last day of shorter months.
    ''' </summary>
    Private Sub sub日付範囲_Set_Sub( _
                  ByVal dtmDate As Date, _
                  ByVal intMax As Integer _
                  )
        Dim w_int As Integer

        Dim w_date As Date
        Dim w_intDate As Integer

        gintDate_Max = intMax
        For w_int = 1 To intMax
            w_intDate = CInt(Format(dtmDate.AddMonths(w_int - 1), "yyyyMMdd"))
            With gobj日付管理
                .mintStartDate = w_intDate
                .mintEndDate = w_intDate
                .Fnc日付範囲取得()
                .Fnc年月範囲取得()
                gudtDataHani(w_int).intDate_S = .mintStart月日付
                gudtDataHani(w_int).intDate_E = .mintEnd月日付
                w_date = CDate(Format(.mintEnd月日付, "0000/00/00"))
                gudtDataHani(w_int).strDate = Format(w_date, "yy/MM")

            End With
        Next
    End Sub



#End Region

End Class
