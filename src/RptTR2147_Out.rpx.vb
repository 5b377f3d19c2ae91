''' <summary>
''' Prints a report of per-product quantities for each store on an ActiveReports section report,
''' reading rows one at a time from the shared table gdtbMain. The constructor calls
''' InitializeReport, which loads the embedded layout and binds sections and controls by position.
''' DataInitialize then fills the search-condition and column-heading labels, registers the bound
''' fields and sets the page-header values. FetchData runs once per detail row: it copies row mintI
''' into the fields, shows only the quantity columns up to gintDate_Max and advances the progress
''' display. Detail_Format adds a bookmark and alternates the row background. The search-condition
''' block is built by collecting conditions from the print-range form into a DataTable, sorting it
''' by POSY and mapping its first ten rows onto label sets.
''' </summary>
Public Class RptTR2147_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

#Region " Windows フォーム デザイナで生成されたコード "

    Public Sub New()
        ' In VB, field initializers run right after MyBase.New and before the rest of this
        ' constructor. That includes the mintDetailMax row count.
        MyBase.New()

        ' Each section field is cleared before InitializeReport assigns it from the loaded layout.
        ' Because these fields are WithEvents, the assignment in InitializeReport is what attaches
        ' handlers such as Detail_Format.
        Me.PageHeader = Nothing
        Me.GrpHTENPO = Nothing
        Me.Detail = Nothing
        Me.GrpFTENPO = Nothing
        Me.PageFooter = Nothing

        InitializeReport()
    End Sub


    '注意: 以下のプロシージャは Windows フォーム デザイナで必要です。
    '変更するには、Windows フォーム デザイナを使用してください。  
    'コード エディタは使わないでください。

    Public WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader

    Private WithEvents GrpHTENPO As DataDynamics.ActiveReports.GroupHeader

    ''' <summary>
    ''' Declared WithEvents so that Detail_Format, which handles Detail.Format, is hooked up as soon
    ''' as InitializeReport stores the layout's Detail section here.
    ''' </summary>
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail

    Private WithEvents GrpFTENPO As DataDynamics.ActiveReports.GroupFooter

    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter
    ''' <summary>
    ''' These control fields stay Nothing until InitializeReport fills them by index from the
    ''' layout's section control lists, so no code may touch them before that call.
    ''' </summary>
    Private txtHead As DataDynamics.ActiveReports.TextBox
    Private Label1 As DataDynamics.ActiveReports.Label
    Private Label3 As DataDynamics.ActiveReports.Label
    Private Label4 As DataDynamics.ActiveReports.Label
    Private txtPGMID As DataDynamics.ActiveReports.TextBox
    Private txtVer As DataDynamics.ActiveReports.TextBox
    Private txtSEQ As DataDynamics.ActiveReports.TextBox
    Private lblDATE As DataDynamics.ActiveReports.Label
    Private txtPage As DataDynamics.ActiveReports.TextBox
    Private txtTotalPage As DataDynamics.ActiveReports.TextBox
    Private Label5 As DataDynamics.ActiveReports.Label
    Private Label6 As DataDynamics.ActiveReports.Label
    Private Line1 As DataDynamics.ActiveReports.Line
    Private lbltenpo As DataDynamics.ActiveReports.Label
    Private lblH_TENPO_CD As DataDynamics.ActiveReports.Label
    Private lblH_TENPO_NM As DataDynamics.ActiveReports.Label
    Private lbl1 As DataDynamics.ActiveReports.Label
    Private lbl2 As DataDynamics.ActiveReports.Label
    Private lbl3 As DataDynamics.ActiveReports.Label
    Private lbl4 As DataDynamics.ActiveReports.Label
    Private lbl5 As DataDynamics.ActiveReports.Label
    Private lbl6 As DataDynamics.ActiveReports.Label
    Private lbl1Kara As DataDynamics.ActiveReports.Label
    Private lbl2Kara As DataDynamics.ActiveReports.Label
    Private lbl4Kara As DataDynamics.ActiveReports.Label
    Private lbl3Kara As DataDynamics.ActiveReports.Label
    Private lbl1From As DataDynamics.ActiveReports.Label
    Private lbl1To As DataDynamics.ActiveReports.Label
    Private lbl2From As DataDynamics.ActiveReports.Label
    Private lbl2To As DataDynamics.ActiveReports.Label
    Private lbl3From As DataDynamics.ActiveReports.Label
    Private lbl4From As DataDynamics.ActiveReports.Label
    Private lbl3To As DataDynamics.ActiveReports.Label
    Private lbl4To As DataDynamics.ActiveReports.Label
    Private lbl5Kara As DataDynamics.ActiveReports.Label
    Private lbl6Kara As DataDynamics.ActiveReports.Label
    Private lbl5From As DataDynamics.ActiveReports.Label
    Private lbl6From As DataDynamics.ActiveReports.Label
    Private lbl5To As DataDynamics.ActiveReports.Label
    Private lbl6To As DataDynamics.ActiveReports.Label
    Private lbl7 As DataDynamics.ActiveReports.Label
    Private lbl8 As DataDynamics.ActiveReports.Label
    Private lbl7Kara As DataDynamics.ActiveReports.Label
    Private lbl8Kara As DataDynamics.ActiveReports.Label
    Private lbl7From As DataDynamics.ActiveReports.Label
    Private lbl8From As DataDynamics.ActiveReports.Label
    Private lbl7To As DataDynamics.ActiveReports.Label
    Private lbl8To As DataDynamics.ActiveReports.Label
    Private lbl9 As DataDynamics.ActiveReports.Label
    Private lbl10 As DataDynamics.ActiveReports.Label
    Private lbl9Kara As DataDynamics.ActiveReports.Label
    Private lbl9From As DataDynamics.ActiveReports.Label
    Private lbl10From As DataDynamics.ActiveReports.Label
    Private lbl9To As DataDynamics.ActiveReports.Label
    Private lbl10To As DataDynamics.ActiveReports.Label
    Private lbl10Kara As DataDynamics.ActiveReports.Label
    Private LineHead As DataDynamics.ActiveReports.Line
    Private lbl12 As DataDynamics.ActiveReports.Label
    Private lbl11 As DataDynamics.ActiveReports.Label
    Private Line11 As DataDynamics.ActiveReports.Line
    Private Line10 As DataDynamics.ActiveReports.Line
    Private lbl13 As DataDynamics.ActiveReports.Label
    Private lblH05 As DataDynamics.ActiveReports.Label
    Private lblH06 As DataDynamics.ActiveReports.Label
    Private lblH07 As DataDynamics.ActiveReports.Label
    Private lblH08 As DataDynamics.ActiveReports.Label
    Private lblH09 As DataDynamics.ActiveReports.Label
    Private lblH10 As DataDynamics.ActiveReports.Label
    Private lblH11 As DataDynamics.ActiveReports.Label
    Private lblH12 As DataDynamics.ActiveReports.Label
    Private lblH13 As DataDynamics.ActiveReports.Label
    Private lblH14 As DataDynamics.ActiveReports.Label
    Private lblH15 As DataDynamics.ActiveReports.Label
    Private lblH16 As DataDynamics.ActiveReports.Label
    Private lblH17 As DataDynamics.ActiveReports.Label
    Private lblH01 As DataDynamics.ActiveReports.Label
    Private lblH02 As DataDynamics.ActiveReports.Label
    Private lblH04 As DataDynamics.ActiveReports.Label
    Private lblH03 As DataDynamics.ActiveReports.Label
    Private lblH19 As DataDynamics.ActiveReports.Label
    Private lblH18 As DataDynamics.ActiveReports.Label
    Private lblKOSUT As DataDynamics.ActiveReports.Label
    Private lblKOSU1 As DataDynamics.ActiveReports.Label
    Private lblKOSU2 As DataDynamics.ActiveReports.Label
    Private lblKOSU3 As DataDynamics.ActiveReports.Label
    Private lblKOSU4 As DataDynamics.ActiveReports.Label
    Private lblKOSU5 As DataDynamics.ActiveReports.Label
    Private lblKOSU6 As DataDynamics.ActiveReports.Label
    Private lblKOSU7 As DataDynamics.ActiveReports.Label
    Private lblKOSU8 As DataDynamics.ActiveReports.Label
    Private lblKOSU9 As DataDynamics.ActiveReports.Label
    Private lblKOSU10 As DataDynamics.ActiveReports.Label
    Private lblKOSU11 As DataDynamics.ActiveReports.Label
    Private lblKOSU12 As DataDynamics.ActiveReports.Label
    Private Label As DataDynamics.ActiveReports.Label
    Private lblSYOHN As DataDynamics.ActiveReports.Label
    Private lblUKIN As DataDynamics.ActiveReports.Label
    Private lblSYOHN_NM As DataDynamics.ActiveReports.Label
    Private Label2 As DataDynamics.ActiveReports.Label
    Private Label7 As DataDynamics.ActiveReports.Label
    Private txtKOSU12 As DataDynamics.ActiveReports.TextBox
    Private Line As DataDynamics.ActiveReports.Line
    Private TextBox As DataDynamics.ActiveReports.TextBox
    Private TextBox1 As DataDynamics.ActiveReports.TextBox
    Private TextBox2 As DataDynamics.ActiveReports.TextBox
    Private TextBox3 As DataDynamics.ActiveReports.TextBox
    Private TextBox4 As DataDynamics.ActiveReports.TextBox
    Private TextBox5 As DataDynamics.ActiveReports.TextBox
    Private TextBox6 As DataDynamics.ActiveReports.TextBox
    Private TextBox7 As DataDynamics.ActiveReports.TextBox
    Private TextBox11 As DataDynamics.ActiveReports.TextBox
    Private TextBox12 As DataDynamics.ActiveReports.TextBox
    Private TextBox13 As DataDynamics.ActiveReports.TextBox
    Private TextBox14 As DataDynamics.ActiveReports.TextBox
    Private TextBox15 As DataDynamics.ActiveReports.TextBox
    Private Label8 As DataDynamics.ActiveReports.Label

#End Region

    'ActiveReport はフォームの代わりとなるものであり、
    'そのライフ サイクルには多少の違いがあります。   
    'フォームの場合、すべてのコントロールおよび変数を
    '一度に初期化します。実行時には、Dispose メソッドで
    '終了処理が行われます。ただし、ActiveReport の場合、
    '通常の初期化プロセスは存在しません。  
    'その代わりに、StartUp イベントを使用します。  
    'StartUp イベントは、フォームの Load イベントと異なり、
    'レポートの実行がかなり進んだ時点で起こります。  
    'ActiveReport オブジェクトがインスタンス化されると、
    'コントロールが初期化およびロードされますが、
    'データ フィールドが設定されるのは、StartUp イベントが発生してからです。
    'SectionReport オブジェクトが消滅する時 (正確に言うと、
    'SectionReport オブジェクトが解放されるとき)、
    'オブジェクトは終了処理により Dispose メソッドを通して消滅します。

    '初期化処理は InitializeReport() 呼び出しの後で追加します。

    Private mintI As Integer = 0
    ''' <summary>
    ''' Row counter for the background banding. The initializer value is replaced by 0 in
    ''' DataInitialize before any detail is formatted.
    ''' </summary>
    Private mintColorCnt As Integer = 1
    Private mintGyo As Integer
    Private mintDataMax As Integer
    ''' <summary>
    ''' Read from gdtbMain when the report is constructed, so gdtbMain must already be filled by
    ''' then. Rows added to or removed from it afterwards do not change how many details FetchData
    ''' hands out.
    ''' </summary>
    Private mintDetailMax As Integer = gdtbMain.Rows.Count
    Private mintMaxPage As Integer
    Private mintPage As Integer
    Private mbln1LinePrint As Boolean
    ''' <summary>
    ''' Current source row, set by FetchData and read only within that same call.
    ''' </summary>
    Private Row As DataRow

    ''' <summary>
    ''' Must run before any event that uses the control fields. Every later handler depends on the
    ''' section and control references set here.
    ''' </summary>
    Public Sub InitializeReport()

        ' Loads the layout resource "TR2147.RptTR2147_Out.rpx" from the assembly that defines this
        ' class. If the resource name or namespace changes, the load fails and every cast below
        ' has no sections to read.
        Me.LoadLayout(Me.GetType, "TR2147.RptTR2147_Out.rpx")
        ' Sections are looked up by the names given in the layout file. A renamed section makes
        ' the lookup fail, and an altered section type makes the CType throw.
        Me.PageHeader = CType(Me.Sections("PageHeader"), DataDynamics.ActiveReports.PageHeader)
        Me.GrpHTENPO = CType(Me.Sections("GrpHTENPO"), DataDynamics.ActiveReports.GroupHeader)
        Me.Detail = CType(Me.Sections("Detail"), DataDynamics.ActiveReports.Detail)
        Me.GrpFTENPO = CType(Me.Sections("GrpFTENPO"), DataDynamics.ActiveReports.GroupFooter)
        Me.PageFooter = CType(Me.Sections("PageFooter"), DataDynamics.ActiveReports.PageFooter)


        ' Controls are taken by position in each section's Controls collection, not by name.
        ' Adding, removing or reordering a control in the layout shifts the indexes, which either
        ' throws an InvalidCastException or silently binds a field to the wrong control.
        Me.txtHead = CType(Me.PageHeader.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.Label1 = CType(Me.PageHeader.Controls(1), DataDynamics.ActiveReports.Label)
        Me.Label3 = CType(Me.PageHeader.Controls(2), DataDynamics.ActiveReports.Label)
        Me.Label4 = CType(Me.PageHeader.Controls(3), DataDynamics.ActiveReports.Label)
        Me.txtPGMID = CType(Me.PageHeader.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtVer = CType(Me.PageHeader.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtSEQ = CType(Me.PageHeader.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.lblDATE = CType(Me.PageHeader.Controls(7), DataDynamics.ActiveReports.Label)
        Me.txtPage = CType(Me.PageHeader.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txtTotalPage = CType(Me.PageHeader.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.Label5 = CType(Me.PageHeader.Controls(10), DataDynamics.ActiveReports.Label)
        Me.Label6 = CType(Me.PageHeader.Controls(11), DataDynamics.ActiveReports.Label)
        ' Indexes 0 to 68 of the group header hold the search-condition labels (lbl1 to lbl13 with
        ' their Kara, From and To partners) and the column headings lblH01 to lblH19.
        Me.Line1 = CType(Me.GrpHTENPO.Controls(0), DataDynamics.ActiveReports.Line)
        Me.lbltenpo = CType(Me.GrpHTENPO.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblH_TENPO_CD = CType(Me.GrpHTENPO.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblH_TENPO_NM = CType(Me.GrpHTENPO.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lbl1 = CType(Me.GrpHTENPO.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lbl2 = CType(Me.GrpHTENPO.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lbl3 = CType(Me.GrpHTENPO.Controls(6), DataDynamics.ActiveReports.Label)
        Me.lbl4 = CType(Me.GrpHTENPO.Controls(7), DataDynamics.ActiveReports.Label)
        Me.lbl5 = CType(Me.GrpHTENPO.Controls(8), DataDynamics.ActiveReports.Label)
        Me.lbl6 = CType(Me.GrpHTENPO.Controls(9), DataDynamics.ActiveReports.Label)
        Me.lbl1Kara = CType(Me.GrpHTENPO.Controls(10), DataDynamics.ActiveReports.Label)
        Me.lbl2Kara = CType(Me.GrpHTENPO.Controls(11), DataDynamics.ActiveReports.Label)
        Me.lbl4Kara = CType(Me.GrpHTENPO.Controls(12), DataDynamics.ActiveReports.Label)
        Me.lbl3Kara = CType(Me.GrpHTENPO.Controls(13), DataDynamics.ActiveReports.Label)
        Me.lbl1From = CType(Me.GrpHTENPO.Controls(14), DataDynamics.ActiveReports.Label)
        Me.lbl1To = CType(Me.GrpHTENPO.Controls(15), DataDynamics.ActiveReports.Label)
        Me.lbl2From = CType(Me.GrpHTENPO.Controls(16), DataDynamics.ActiveReports.Label)
        Me.lbl2To = CType(Me.GrpHTENPO.Controls(17), DataDynamics.ActiveReports.Label)
        Me.lbl3From = CType(Me.GrpHTENPO.Controls(18), DataDynamics.ActiveReports.Label)
        Me.lbl4From = CType(Me.GrpHTENPO.Controls(19), DataDynamics.ActiveReports.Label)
        Me.lbl3To = CType(Me.GrpHTENPO.Controls(20), DataDynamics.ActiveReports.Label)
        Me.lbl4To = CType(Me.GrpHTENPO.Controls(21), DataDynamics.ActiveReports.Label)
        Me.lbl5Kara = CType(Me.GrpHTENPO.Controls(22), DataDynamics.ActiveReports.Label)
        Me.lbl6Kara = CType(Me.GrpHTENPO.Controls(23), DataDynamics.ActiveReports.Label)
        Me.lbl5From = CType(Me.GrpHTENPO.Controls(24), DataDynamics.ActiveReports.Label)
        Me.lbl6From = CType(Me.GrpHTENPO.Controls(25), DataDynamics.ActiveReports.Label)
        Me.lbl5To = CType(Me.GrpHTENPO.Controls(26), DataDynamics.ActiveReports.Label)
        Me.lbl6To = CType(Me.GrpHTENPO.Controls(27), DataDynamics.ActiveReports.Label)
        Me.lbl7 = CType(Me.GrpHTENPO.Controls(28), DataDynamics.ActiveReports.Label)
        Me.lbl8 = CType(Me.GrpHTENPO.Controls(29), DataDynamics.ActiveReports.Label)
        Me.lbl7Kara = CType(Me.GrpHTENPO.Controls(30), DataDynamics.ActiveReports.Label)
        Me.lbl8Kara = CType(Me.GrpHTENPO.Controls(31), DataDynamics.ActiveReports.Label)
        Me.lbl7From = CType(Me.GrpHTENPO.Controls(32), DataDynamics.ActiveReports.Label)
        Me.lbl8From = CType(Me.GrpHTENPO.Controls(33), DataDynamics.ActiveReports.Label)
        Me.lbl7To = CType(Me.GrpHTENPO.Controls(34), DataDynamics.ActiveReports.Label)
        Me.lbl8To = CType(Me.GrpHTENPO.Controls(35), DataDynamics.ActiveReports.Label)
        Me.lbl9 = CType(Me.GrpHTENPO.Controls(36), DataDynamics.ActiveReports.Label)
        Me.lbl10 = CType(Me.GrpHTENPO.Controls(37), DataDynamics.ActiveReports.Label)
        Me.lbl9Kara = CType(Me.GrpHTENPO.Controls(38), DataDynamics.ActiveReports.Label)
        Me.lbl9From = CType(Me.GrpHTENPO.Controls(39), DataDynamics.ActiveReports.Label)
        Me.lbl10From = CType(Me.GrpHTENPO.Controls(40), DataDynamics.ActiveReports.Label)
        Me.lbl9To = CType(Me.GrpHTENPO.Controls(41), DataDynamics.ActiveReports.Label)
        Me.lbl10To = CType(Me.GrpHTENPO.Controls(42), DataDynamics.ActiveReports.Label)
        Me.lbl10Kara = CType(Me.GrpHTENPO.Controls(43), DataDynamics.ActiveReports.Label)
        Me.LineHead = CType(Me.GrpHTENPO.Controls(44), DataDynamics.ActiveReports.Line)
        Me.lbl12 = CType(Me.GrpHTENPO.Controls(45), DataDynamics.ActiveReports.Label)
        Me.lbl11 = CType(Me.GrpHTENPO.Controls(46), DataDynamics.ActiveReports.Label)
        Me.Line11 = CType(Me.GrpHTENPO.Controls(47), DataDynamics.ActiveReports.Line)
        Me.Line10 = CType(Me.GrpHTENPO.Controls(48), DataDynamics.ActiveReports.Line)
        Me.lbl13 = CType(Me.GrpHTENPO.Controls(49), DataDynamics.ActiveReports.Label)
        Me.lblH05 = CType(Me.GrpHTENPO.Controls(50), DataDynamics.ActiveReports.Label)
        Me.lblH06 = CType(Me.GrpHTENPO.Controls(51), DataDynamics.ActiveReports.Label)
        Me.lblH07 = CType(Me.GrpHTENPO.Controls(52), DataDynamics.ActiveReports.Label)
        Me.lblH08 = CType(Me.GrpHTENPO.Controls(53), DataDynamics.ActiveReports.Label)
        Me.lblH09 = CType(Me.GrpHTENPO.Controls(54), DataDynamics.ActiveReports.Label)
        Me.lblH10 = CType(Me.GrpHTENPO.Controls(55), DataDynamics.ActiveReports.Label)
        Me.lblH11 = CType(Me.GrpHTENPO.Controls(56), DataDynamics.ActiveReports.Label)
        Me.lblH12 = CType(Me.GrpHTENPO.Controls(57), DataDynamics.ActiveReports.Label)
        Me.lblH13 = CType(Me.GrpHTENPO.Controls(58), DataDynamics.ActiveReports.Label)
        Me.lblH14 = CType(Me.GrpHTENPO.Controls(59), DataDynamics.ActiveReports.Label)
        Me.lblH15 = CType(Me.GrpHTENPO.Controls(60), DataDynamics.ActiveReports.Label)
        Me.lblH16 = CType(Me.GrpHTENPO.Controls(61), DataDynamics.ActiveReports.Label)
        Me.lblH17 = CType(Me.GrpHTENPO.Controls(62), DataDynamics.ActiveReports.Label)
        Me.lblH01 = CType(Me.GrpHTENPO.Controls(63), DataDynamics.ActiveReports.Label)
        Me.lblH02 = CType(Me.GrpHTENPO.Controls(64), DataDynamics.ActiveReports.Label)
        Me.lblH04 = CType(Me.GrpHTENPO.Controls(65), DataDynamics.ActiveReports.Label)
        Me.lblH03 = CType(Me.GrpHTENPO.Controls(66), DataDynamics.ActiveReports.Label)
        Me.lblH19 = CType(Me.GrpHTENPO.Controls(67), DataDynamics.ActiveReports.Label)
        Me.lblH18 = CType(Me.GrpHTENPO.Controls(68), DataDynamics.ActiveReports.Label)
        ' The detail section's first thirteen controls (0 to 12) are the quantity labels lblKOSUT
        ' and lblKOSU1 to lblKOSU12, which FetchData shows and hides per column.
        Me.lblKOSUT = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.Label)
        Me.lblKOSU1 = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblKOSU2 = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblKOSU3 = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lblKOSU4 = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lblKOSU5 = CType(Me.Detail.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lblKOSU6 = CType(Me.Detail.Controls(6), DataDynamics.ActiveReports.Label)
        Me.lblKOSU7 = CType(Me.Detail.Controls(7), DataDynamics.ActiveReports.Label)
        Me.lblKOSU8 = CType(Me.Detail.Controls(8), DataDynamics.ActiveReports.Label)
        Me.lblKOSU9 = CType(Me.Detail.Controls(9), DataDynamics.ActiveReports.Label)
        Me.lblKOSU10 = CType(Me.Detail.Controls(10), DataDynamics.ActiveReports.Label)
        Me.lblKOSU11 = CType(Me.Detail.Controls(11), DataDynamics.ActiveReports.Label)
        Me.lblKOSU12 = CType(Me.Detail.Controls(12), DataDynamics.ActiveReports.Label)
        Me.Label = CType(Me.Detail.Controls(13), DataDynamics.ActiveReports.Label)
        Me.lblSYOHN = CType(Me.Detail.Controls(14), DataDynamics.ActiveReports.Label)
        Me.lblUKIN = CType(Me.Detail.Controls(15), DataDynamics.ActiveReports.Label)
        Me.lblSYOHN_NM = CType(Me.Detail.Controls(16), DataDynamics.ActiveReports.Label)
        Me.Label2 = CType(Me.Detail.Controls(17), DataDynamics.ActiveReports.Label)
        Me.Label7 = CType(Me.Detail.Controls(18), DataDynamics.ActiveReports.Label)
        ' The group footer controls are bound here, but nothing else in this class reads or
        ' changes them.
        Me.txtKOSU12 = CType(Me.GrpFTENPO.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.Line = CType(Me.GrpFTENPO.Controls(1), DataDynamics.ActiveReports.Line)
        Me.TextBox = CType(Me.GrpFTENPO.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.TextBox1 = CType(Me.GrpFTENPO.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.TextBox2 = CType(Me.GrpFTENPO.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.TextBox3 = CType(Me.GrpFTENPO.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.TextBox4 = CType(Me.GrpFTENPO.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.TextBox5 = CType(Me.GrpFTENPO.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.TextBox6 = CType(Me.GrpFTENPO.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.TextBox7 = CType(Me.GrpFTENPO.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.TextBox11 = CType(Me.GrpFTENPO.Controls(10), DataDynamics.ActiveReports.TextBox)
        Me.TextBox12 = CType(Me.GrpFTENPO.Controls(11), DataDynamics.ActiveReports.TextBox)
        Me.TextBox13 = CType(Me.GrpFTENPO.Controls(12), DataDynamics.ActiveReports.TextBox)
        Me.TextBox14 = CType(Me.GrpFTENPO.Controls(13), DataDynamics.ActiveReports.TextBox)
        Me.TextBox15 = CType(Me.GrpFTENPO.Controls(14), DataDynamics.ActiveReports.TextBox)
        Me.Label8 = CType(Me.GrpFTENPO.Controls(15), DataDynamics.ActiveReports.Label)
    End Sub
    ''' <summary>
    ''' Runs once before the first FetchData. It lays out the header labels and registers every
    ''' field name that FetchData assigns, so it must finish before data starts flowing.
    ''' </summary>
    Private Sub RptTR2147_Out_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DataInitialize

        '販社設定により、フッダーの部分を修正
        If gintIniTotalPage = 1 Then
            ' When gintIniTotalPage is 1, txtTotalPage is switched to a running summary over the
            ' whole report, and txtPage with Label5 are hidden. Label6 is moved to the given left
            ' position in the report's layout units to fill the gap.
            Me.Label6.Left = 9.66F
            Me.txtTotalPage.SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.All
            Me.txtPage.Visible = False
            Me.Label5.Visible = False
        End If

        '検索条件タイトル設定処理
        Call sub検索条件設定処理()

        'ヘッダー項目がデータ出力数が0の場合、非表示
        Call subヘッダー項目設定処理()

        '帳票で用いるフィールドバインド
        Me.Fields.Add("PGMID")
        ' All twenty-six field names are registered before any value is assigned. FetchData writes
        ' to these names on every row, and the layout's bound controls read them.
        Me.Fields.Add("VER")
        Me.Fields.Add("SEQ")
        Me.Fields.Add("DATE")
        Me.Fields.Add("TITLE")
        Me.Fields.Add("H_TENPO_CD")
        Me.Fields.Add("H_TENPO_NM")
        Me.Fields.Add("TENPO_KEY")
        Me.Fields.Add("LANK")
        Me.Fields.Add("SYOHN")
        Me.Fields.Add("SYOHN_NM")
        Me.Fields.Add("UKIN")
        Me.Fields.Add("TEIKA")
        Me.Fields.Add("DKIN")
        Me.Fields.Add("KOSU_T")
        Me.Fields.Add("KOSU_1")
        Me.Fields.Add("KOSU_2")
        Me.Fields.Add("KOSU_3")
        Me.Fields.Add("KOSU_4")
        Me.Fields.Add("KOSU_5")
        Me.Fields.Add("KOSU_6")
        Me.Fields.Add("KOSU_7")
        Me.Fields.Add("KOSU_8")
        Me.Fields.Add("KOSU_9")
        Me.Fields.Add("KOSU_10")
        Me.Fields.Add("KOSU_11")
        Me.Fields.Add("KOSU_12")

        'ダミーデータ追加による色判定の為、カウント用変数イニシャライズ
        mintColorCnt = 0

        'ヘッダー情報設定
        Me.Fields("TITLE").Value = gHeaderTitle      'タイトル設定
        ' These header fields are set only once here, so each detail carries the same title,
        ' program ID, version, sequence and print time.
        Me.Fields("PGMID").Value = gstrPGMID         'プログラムＩＤ設定
        Me.Fields("VER").Value = gstrVER             'バージョン番号設定
        ' The "#######0" pattern prints the integer with no grouping or padding; for example, 42
        ' prints as "42".
        Me.Fields("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#######0") '印刷SEQ
        ' The Japanese characters and the label text are literals that pass through Format
        ' unchanged, while yyyy, MM, dd, HH, mm and ss are replaced by parts of the current time.
        Me.Fields("DATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")

        'プログレスバー用データセット
        gFrmプリント範囲.CntFP.mcntFPintPbar(0) = mintDetailMax

    End Sub

    ''' <summary>
    ''' ActiveReports calls this repeatedly for unbound data. Each call either supplies one record
    ''' by filling Fields and setting EOF to False, or ends the data by setting EOF to True.
    ''' </summary>
    Private Sub RptTR2147_Out_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles Me.FetchData
        Dim intI As Integer = 0

        ' mintI is the zero-based index of the next row. For example, with mintDetailMax of 3,
        ' calls with mintI 0, 1 and 2 produce records, and the call with mintI 3 ends the report.
        ' With an empty table the first call ends it at once.
        If mintI > mintDetailMax - 1 Then
            eArgs.EOF = True
            Exit Sub
        End If

        ' Row is read straight from gdtbMain. Each CInt or CLng below throws if its column holds
        ' DBNull or a value that cannot be converted.
        Row = gdtbMain.Rows(mintI)

        'ヘッダー項目印字
        Fields("TENPO_KEY").Value = Format(CInt(Row("TENPO")), "####0")     '店舗
        ' TENPO_KEY and H_TENPO_CD both receive the same formatted store code; "####0" prints 123
        ' as "123" with no grouping.
        Fields("H_TENPO_CD").Value = Format(CInt(Row("TENPO")), "####0")     '店舗
        ' A TENPO value of 99999 marks the total row. Its code label is hidden and the fixed name
        ' 店舗合計 is printed instead of a name lookup. Visibility is set on every row, so a later
        ' normal store shows its code again.
        If CInt(Row("TENPO")) = 99999 Then
            lblH_TENPO_CD.Visible = False
            Fields("H_TENPO_NM").Value = "店舗合計"
        Else
            lblH_TENPO_CD.Visible = True
            ' The name comes from gFnc店舗名称取得, called once for each detail row.
            Fields("H_TENPO_NM").Value = gFnc店舗名称取得(CInt(Row("TENPO")))    '店舗名称
        End If

        ' "#0" prints the number without grouping; for example, 7 prints as "7" and 1234 as
        ' "1234".
        Fields("LANK").Value = Format(CInt(Row("LANK")), "#0")    '順位
        Fields("SYOHN").Value = Format(CLng(Row("SYOHN")), "#0")     '商品コード
        ' The product name is looked up using both the store and the product code from the current
        ' row.
        Fields("SYOHN_NM").Value = gFnc商品情報取得(CInt(Row("TENPO")), CLng(Row("SYOHN")))     '商品名称
        ' UKIN, TEIKA and DKIN are taken from the globals gintUkin, gintTEIKA and gdecDKIN, not
        ' from Row. "#,##0" prints 12345 as "12,345", and "#,##0.00" prints 1234.5 as "1,234.50".
        Fields("UKIN").Value = Format(gintUkin, "#,##0")    '売上金額
        Fields("TEIKA").Value = Format(gintTEIKA, "#,##0")     '定価
        Fields("DKIN").Value = Format(gdecDKIN, "#,##0.00")   '売上原価
        ' The total quantity column is always filled and its label is never hidden in this
        ' handler, unlike the twelve per-period columns.
        Fields("KOSU_T").Value = Format(CInt(Row("KOSU_T")), "#,##0")

        ' All twelve quantity labels are hidden first, so the loop below only has to turn on the
        ' ones in range. Without this reset, a column shown for one row would stay visible on
        ' later rows.
        lblKOSU1.Visible = False
        lblKOSU2.Visible = False
        lblKOSU3.Visible = False
        lblKOSU4.Visible = False
        lblKOSU5.Visible = False
        lblKOSU6.Visible = False
        lblKOSU7.Visible = False
        lblKOSU8.Visible = False
        lblKOSU9.Visible = False
        lblKOSU10.Visible = False
        lblKOSU11.Visible = False
        lblKOSU12.Visible = False

        ' intI runs from 0 to gintDate_Max, and 0 matches no case, so columns 1 to gintDate_Max
        ' are shown. For example, with gintDate_Max 3, KOSU_1 to KOSU_3 are filled and shown and
        ' labels 4 to 12 stay hidden. Values above 12 match no case, so at most twelve columns
        ' appear.
        For intI = 0 To gintDate_Max
            ' Only fields inside the range are written. Hidden fields keep whatever value they
            ' last held, which is harmless while their labels stay invisible.
            Select Case intI
                Case Is = 1
                    lblKOSU1.Visible = True
                    Fields("KOSU_1").Value = Format(CInt(Row("KOSU_1")), "#,##0")
                Case Is = 2
                    lblKOSU2.Visible = True
                    Fields("KOSU_2").Value = Format(CInt(Row("KOSU_2")), "#,##0")
                Case Is = 3
                    lblKOSU3.Visible = True
                    Fields("KOSU_3").Value = Format(CInt(Row("KOSU_3")), "#,##0")
                Case Is = 4
                    lblKOSU4.Visible = True
                    Fields("KOSU_4").Value = Format(CInt(Row("KOSU_4")), "#,##0")
                Case Is = 5
                    lblKOSU5.Visible = True
                    Fields("KOSU_5").Value = Format(CInt(Row("KOSU_5")), "#,##0")
                Case Is = 6
                    lblKOSU6.Visible = True
                    Fields("KOSU_6").Value = Format(CInt(Row("KOSU_6")), "#,##0")
                Case Is = 7
                    lblKOSU7.Visible = True
                    Fields("KOSU_7").Value = Format(CInt(Row("KOSU_7")), "#,##0")
                Case Is = 8
                    lblKOSU8.Visible = True
                    Fields("KOSU_8").Value = Format(CInt(Row("KOSU_8")), "#,##0")
                Case Is = 9
                    lblKOSU9.Visible = True
                    Fields("KOSU_9").Value = Format(CInt(Row("KOSU_9")), "#,##0")
                Case Is = 10
                    lblKOSU10.Visible = True
                    Fields("KOSU_10").Value = Format(CInt(Row("KOSU_10")), "#,##0")
                Case Is = 11
                    lblKOSU11.Visible = True
                    Fields("KOSU_11").Value = Format(CInt(Row("KOSU_11")), "#,##0")
                Case Is = 12
                    lblKOSU12.Visible = True
                    Fields("KOSU_12").Value = Format(CInt(Row("KOSU_12")), "#,##0")
            End Select

        Next intI

        'プログレスバー設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = mintI
        ' Slot 1 of mcntFPintPbar receives the zero-based index before it is incremented, and slot
        ' 0 received the total in DataInitialize. The display and refresh calls redraw the
        ' progress control once per row.
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
        gFrmプリント範囲.CntFP.Refresh()

        ' Advancing after the record is filled means the next call reads the following row. Moving
        ' this above the Row lookup would skip row 0 and read past the end.
        mintI = mintI + 1
        eArgs.EOF = False
    End Sub

    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
        ' The bookmark text is built from the labels' current Text, for example
        ' "(店舗：12)name\(商品：345)name". The backslash is the ActiveReports separator for levels in
        ' the bookmark tree, so each store groups its products.
        Me.Detail.AddBookmark("(店舗：" & lblH_TENPO_CD.Text & ")" & lblH_TENPO_NM.Text & "\" & "(商品：" & lblSYOHN.Text & ")" & lblSYOHN_NM.Text)

        '背景色設定
        If mintColorCnt Mod 2 = 0 Then
            ' mintColorCnt is set to 0 in DataInitialize before any detail formats, so the first
            ' detail is WhiteSmoke and rows alternate from there. The counter is never reset per
            ' store, so the banding carries on across store groups.
            Me.Detail.BackColor = System.Drawing.Color.WhiteSmoke
        Else
            ' Odd counts give White and even counts give WhiteSmoke, so the first detail after
            ' DataInitialize (count 0) is WhiteSmoke.
            Me.Detail.BackColor = System.Drawing.Color.White
        End If

        ' The counter is incremented every time the detail section is formatted.
        mintColorCnt = mintColorCnt + 1
    End Sub

    ''' <summary>
    ''' Fills the fixed headings and the per-period date headings. It is called from DataInitialize,
    ''' before any detail is printed.
    ''' </summary>
    Private Sub subヘッダー項目設定処理()
        Dim intB As Integer               'ヘッダー項目クラス取得処理用
        Dim intC As Integer 'ヘッダー項目クラス取得処理用

        ' intB picks the row of gudt帳票ヘッダー項目Data that this report uses. Heading names 1 to 6 go to
        ' lbltenpo and lblH01 to lblH05 without any checks.
        intB = C_ヘッダー1

        'ヘッダー項目印字設定
        lbltenpo.Text = gudt帳票ヘッダー項目Data(intB).mstrHeaderNm1
        lblH01.Text = gudt帳票ヘッダー項目Data(intB).mstrHeaderNm2
        lblH02.Text = gudt帳票ヘッダー項目Data(intB).mstrHeaderNm3
        lblH03.Text = gudt帳票ヘッダー項目Data(intB).mstrHeaderNm4
        lblH04.Text = gudt帳票ヘッダー項目Data(intB).mstrHeaderNm5
        lblH05.Text = gudt帳票ヘッダー項目Data(intB).mstrHeaderNm6

        '定価・原価の項目名変更対応
        If gudt帳票ヘッダー項目Data(intB).mstrHeaderNm7 = "" Then
            ' An empty configured name falls back to the fixed heading 定価; the same rule applies
            ' to 原価 below.
            Me.lblH18.Text = "定価"
        Else
            Me.lblH18.Text = gudt帳票ヘッダー項目Data(intB).mstrHeaderNm7
        End If
        If gudt帳票ヘッダー項目Data(intB).mstrHeaderNm8 = "" Then
            Me.lblH19.Text = "原価"
        Else
            Me.lblH19.Text = gudt帳票ヘッダー項目Data(intB).mstrHeaderNm8
        End If

        ' The twelve period headings are cleared first, so any column beyond gintDate_Max prints
        ' blank. This matches the detail labels that FetchData hides for the same columns.
        lblH06.Text = ""
        lblH07.Text = ""
        lblH08.Text = ""
        lblH09.Text = ""
        lblH10.Text = ""
        lblH11.Text = ""
        lblH12.Text = ""
        lblH13.Text = ""
        lblH14.Text = ""
        lblH15.Text = ""
        lblH16.Text = ""
        lblH17.Text = ""
        ' Same indexing as the quantity loop in FetchData: index 0 matches no case, and
        ' gudtDataHani(1) to gudtDataHani(12) feed lblH06 to lblH17. For example, gintDate_Max 2
        ' fills only lblH06 and lblH07.
        For intC = 0 To gintDate_Max

            Select Case intC
                Case Is = 1
                    lblH06.Text = gudtDataHani(intC).strDate
                Case Is = 2
                    lblH07.Text = gudtDataHani(intC).strDate
                Case Is = 3
                    lblH08.Text = gudtDataHani(intC).strDate
                Case Is = 4
                    lblH09.Text = gudtDataHani(intC).strDate
                Case Is = 5
                    lblH10.Text = gudtDataHani(intC).strDate
                Case Is = 6
                    lblH11.Text = gudtDataHani(intC).strDate
                Case Is = 7
                    lblH12.Text = gudtDataHani(intC).strDate
                Case Is = 8
                    lblH13.Text = gudtDataHani(intC).strDate
                Case Is = 9
                    lblH14.Text = gudtDataHani(intC).strDate
                Case Is = 10
                    lblH15.Text = gudtDataHani(intC).strDate
                Case Is = 11
                    lblH16.Text = gudtDataHani(intC).strDate
                Case Is = 12
                    lblH17.Text = gudtDataHani(intC).strDate
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Builds the search-condition area of the group header. It collects the active conditions into
    ''' a table, sorts them by POSY, prints the first rows into the numbered label sets, then fills
    ''' the three radio-button summary labels.
    ''' </summary>
    Private Sub sub検索条件設定処理()

        '帳票用のテーブルを作成
        Dim dtbTitle As New DataTable
        Dim dtbVIEW As DataView
        Dim dtbRELOAD As DataTable
        Dim strSORT As String
        Dim intMAX As Integer

        strSORT = " POSY "
        ' Gives the new table its five columns and their defaults before any rows are added.
        subdtbTitle_New_Set(dtbTitle)

        ' Starts at -1 so that after collection intMAX equals the index of the last row added. It
        ' stays -1 when no condition is active, which makes the printing loop run zero times.
        intMAX = -1
        Sub検索条件格納(dtbTitle, intMAX)

        ' Sorting the DefaultView does not reorder dtbTitle.Rows. Sub検索条件設定 reads Rows by index,
        ' so the sorted order has to be copied into a new table.
        dtbVIEW = dtbTitle.DefaultView

        ' Clone copies the column structure and defaults but no rows, giving an empty table to
        ' import the sorted rows into.
        dtbRELOAD = dtbTitle.Clone

        ' Ascending sort on the integer POSY column. Rows with equal POSY, such as a store row and
        ' its 自由選択 row, have no guaranteed order between them.
        dtbVIEW.Sort = strSORT

        Dim ROW As DataRowView

        ' ImportRow appends a copy of each row in view order, so dtbRELOAD.Rows(0) holds the
        ' smallest POSY.
        For Each ROW In dtbVIEW
            dtbRELOAD.ImportRow(ROW.Row)
        Next

        dtbTitle.Clear()

        ' From here dtbTitle refers to the sorted copy; the original table was emptied on the line
        ' above.
        dtbTitle = dtbRELOAD

        ' The row count is unchanged by the sort and copy, so intMAX still matches the last index
        ' of the sorted table.
        Sub検索条件設定(dtbTitle, intMAX)
        dtbTitle = Nothing


        ' lbl11 is driven by the C_ラジオ2 entry and gintRbnFlag2, while lbl12 below is driven by
        ' C_ラジオ1. When the entry's flag is 1, the label shows the group name, two spaces, and the
        ' name of option 1 to 8 chosen by the flag.
        If gudtラジオボックス項目Data(C_ラジオ2).mintFlag = 1 Then
            lbl11.Visible = True
            ' For any gintRbnFlag2 value outside 1 to 8, the label is still made visible but keeps
            ' the text it has in the layout.
            Select Case gintRbnFlag2
                Case Is = 1
                    lbl11.Text = gudtラジオボックス項目Data(C_ラジオ2).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ2).mstrchkNm1
                Case Is = 2
                    lbl11.Text = gudtラジオボックス項目Data(C_ラジオ2).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ2).mstrchkNm2
                Case Is = 3
                    lbl11.Text = gudtラジオボックス項目Data(C_ラジオ2).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ2).mstrchkNm3
                Case Is = 4
                    lbl11.Text = gudtラジオボックス項目Data(C_ラジオ2).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ2).mstrchkNm4
                Case Is = 5
                    lbl11.Text = gudtラジオボックス項目Data(C_ラジオ2).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ2).mstrchkNm5
                Case Is = 6
                    lbl11.Text = gudtラジオボックス項目Data(C_ラジオ2).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ2).mstrchkNm6
                Case Is = 7
                    lbl11.Text = gudtラジオボックス項目Data(C_ラジオ2).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ2).mstrchkNm7
                Case Is = 8
                    lbl11.Text = gudtラジオボックス項目Data(C_ラジオ2).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ2).mstrchkNm8
            End Select
        End If

        ' Same pattern for the first radio group, shown in lbl12. If the group's mintFlag is not
        ' 1, lbl12 keeps its layout visibility and text.
        If gudtラジオボックス項目Data(C_ラジオ1).mintFlag = 1 Then
            lbl12.Visible = True
            Select Case gintRbnFlag1
                Case Is = 1
                    lbl12.Text = gudtラジオボックス項目Data(C_ラジオ1).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ1).mstrchkNm1
                Case Is = 2
                    lbl12.Text = gudtラジオボックス項目Data(C_ラジオ1).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ1).mstrchkNm2
                Case Is = 3
                    lbl12.Text = gudtラジオボックス項目Data(C_ラジオ1).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ1).mstrchkNm3
                Case Is = 4
                    lbl12.Text = gudtラジオボックス項目Data(C_ラジオ1).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ1).mstrchkNm4
                Case Is = 5
                    lbl12.Text = gudtラジオボックス項目Data(C_ラジオ1).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ1).mstrchkNm5
                Case Is = 6
                    lbl12.Text = gudtラジオボックス項目Data(C_ラジオ1).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ1).mstrchkNm6
                Case Is = 7
                    lbl12.Text = gudtラジオボックス項目Data(C_ラジオ1).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ1).mstrchkNm7
                Case Is = 8
                    lbl12.Text = gudtラジオボックス項目Data(C_ラジオ1).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ1).mstrchkNm8
            End Select
        End If

        ' Same pattern for the third radio group, shown in lbl13 and selected by gintRbnFlag3.
        If gudtラジオボックス項目Data(C_ラジオ3).mintFlag = 1 Then
            lbl13.Visible = True
            Select Case gintRbnFlag3
                Case Is = 1
                    lbl13.Text = gudtラジオボックス項目Data(C_ラジオ3).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ3).mstrchkNm1
                Case Is = 2
                    lbl13.Text = gudtラジオボックス項目Data(C_ラジオ3).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ3).mstrchkNm2
                Case Is = 3
                    lbl13.Text = gudtラジオボックス項目Data(C_ラジオ3).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ3).mstrchkNm3
                Case Is = 4
                    lbl13.Text = gudtラジオボックス項目Data(C_ラジオ3).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ3).mstrchkNm4
                Case Is = 5
                    lbl13.Text = gudtラジオボックス項目Data(C_ラジオ3).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ3).mstrchkNm5
                Case Is = 6
                    lbl13.Text = gudtラジオボックス項目Data(C_ラジオ3).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ3).mstrchkNm6
                Case Is = 7
                    lbl13.Text = gudtラジオボックス項目Data(C_ラジオ3).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ3).mstrchkNm7
                Case Is = 8
                    lbl13.Text = gudtラジオボックス項目Data(C_ラジオ3).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ3).mstrchkNm8
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Defines the schema shared by the collector and the printer: NAME is the condition caption,
    ''' POSY the sort key, FROM and To the range ends, and TOFLAG 1 when the TO part should print.
    ''' </summary>
    Private Sub subdtbTitle_New_Set(ByRef dtbtitle As DataTable)

        ' The table passed in is new, so Clear has no rows to remove. The columns are added
        ' unconditionally, so calling this twice on one table would throw on the duplicate names.
        dtbtitle.Clear()
        dtbtitle.Columns.Add("NAME", GetType(String))
        dtbtitle.Columns.Add("POSY", GetType(Int32))
        dtbtitle.Columns.Add("FROM", GetType(String))
        ' The column is named "To", while the rest of the code indexes row("TO").
        ' DataColumnCollection name lookup falls back to a case-insensitive match, so both refer
        ' to this column.
        dtbtitle.Columns.Add("To", GetType(String))
        dtbtitle.Columns.Add("TOFLAG", GetType(Int32))
        ' The defaults mean any condition that never sets TO or TOFLAG gets an empty TO and TOFLAG
        ' 0, which the printer treats as FROM only.
        dtbtitle.Columns("NAME").DefaultValue = ""
        dtbtitle.Columns("POSY").DefaultValue = 0
        dtbtitle.Columns("FROM").DefaultValue = ""
        dtbtitle.Columns("To").DefaultValue = ""
        dtbtitle.Columns("TOFLAG").DefaultValue = 0     '1の時TO印字
    End Sub

    ''' <summary>
    ''' Walks condition indexes 1 to 23 and, for each one matched by a C_ constant, appends a row
    ''' built from gudt項目Data and the From/To text boxes on gFrmプリント範囲. intJ is incremented once per
    ''' appended row, so the caller's counter ends at the last row index.
    ''' </summary>
    Private Sub Sub検索条件格納(ByRef dtbTitle As DataTable, ByRef intJ As Integer)
        Dim row As DataRow
        Dim intI As Integer

        ' Index values not matched by any Case add nothing, and if two C_ constants were equal
        ' only the first matching Case would run.
        For intI = 1 To 23
            With gFrmプリント範囲
                Select Case intI
                    Case Is = C_店舗
                        ' The store condition is added when its flag is 1 or when gintIni処理店舗 is
                        ' not 99999, even if the flag is not 1. In the second case only FROM is
                        ' filled, leaving TO as "" and TOFLAG as 0.
                        If .gudt項目Data(intI).mintFlag = 1 Or gintIni処理店舗 <> 99999 Then
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intI).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'FROM値取得処理
                            row("FROM") = .txt店舗From.Text

                            '店舗選択中TO非表示
                            If gintIni処理店舗 = 99999 Then
                                'TO値取得処理
                                row("TO") = .txt店舗To.Text
                                ' TOFLAG is copied from mintToTxtFlag, so a store range prints its
                                ' TO part only when that flag is 1.
                                row("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                                '処理結果       1:範囲指定（FROM-TO）
                                '               0:個別指定（FROMのみ）
                            End If
                            dtbTitle.Rows.Add(row)
                        End If

                        ' A flag of 10 or 11 adds a row whose FROM is 自由選択 and which never prints a
                        ' TO. When gintIni処理店舗 is not 99999, the store condition can then give two
                        ' rows with the same POSY.
                        If .gudt項目Data(intI).mintFlag = 10 Or .gudt項目Data(intI).mintFlag = 11 Then
                            '小項目がある場合の処理(自由選択)
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intI).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'FROM値取得処理
                            row("FROM") = "自由選択"
                            row("TO") = ""
                            row("TOFLAG") = 0
                            dtbTitle.Rows.Add(row)
                        End If
                    Case Is = C_年月
                        ' Unlike the other conditions, year-month is included when the form's
                        ' lbl年月 label is visible, and its flag is not checked.
                        If gFrmプリント範囲.lbl年月.Visible = True Then
                            'FROM値取得処理
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intI).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'FROM値取得処理
                            row("FROM") = .txt年月From.Text

                            'TO値取得処理
                            row("TO") = .txt年月To.Text
                            row("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag

                            '処理結果       1:範囲指定（FROM-TO）
                            '               0:個別指定（FROMのみ）
                            dtbTitle.Rows.Add(row)
                        End If

                    Case Is = C_日付
                        ' For the date condition, whether the TO part is printed depends on
                        ' whether txt日付To is visible on the form, not on mintToTxtFlag.
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            'FROM値取得処理
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intI).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'FROM値取得処理
                            row("FROM") = .txt日付From.Text

                            'TO値取得処理
                            If gFrmプリント範囲.txt日付To.Visible = True Then
                                ' TOFLAG is forced to 1 here, so a visible TO box always prints
                                ' its range, even when the box is empty.
                                row("TO") = .txt日付To.Text
                                row("TOFLAG") = 1
                            Else
                                ' The TO text is left at its default "" when the TO box is hidden.
                                row("TOFLAG") = 0
                            End If

                            '処理結果       1:範囲指定（FROM-TO）
                            '               0:個別指定（FROMのみ）
                            dtbTitle.Rows.Add(row)
                        End If
                    ' From here on, each standard condition follows the same shape: flag 1 adds
                    ' one row with the matching From/To text boxes, and mintToTxtFlag decides
                    ' whether TO prints.
                    Case Is = C_大分
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            'FROM値取得処理
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intI).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'FROM値取得処理
                            row("FROM") = .txt大分類From.Text

                            'TO値取得処理
                            row("TO") = .txt大分類To.Text
                            row("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag

                            '処理結果       1:範囲指定（FROM-TO）
                            '               0:個別指定（FROMのみ）
                            dtbTitle.Rows.Add(row)
                        End If
                    Case Is = C_分類
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            'FROM値取得処理
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intI).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'FROM値取得処理
                            row("FROM") = .txt分類From.Text

                            'TO値取得処理
                            row("TO") = .txt分類To.Text
                            row("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag

                            '処理結果       1:範囲指定（FROM-TO）
                            '               0:個別指定（FROMのみ）
                            dtbTitle.Rows.Add(row)
                        End If
                    Case Is = C_部門
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            'FROM値取得処理
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intI).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'FROM値取得処理
                            row("FROM") = .txt部門From.Text

                            'TO値取得処理
                            row("TO") = .txt部門To.Text
                            row("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag

                            '処理結果       1:範囲指定（FROM-TO）
                            '               0:個別指定（FROMのみ）
                            dtbTitle.Rows.Add(row)
                        End If
                        ' For conditions 1, 6, 7, 8 and 19, flag 10 or 11 lists the condition as
                        ' 自由選択 with no TO. For conditions 6, 7, 8 and 19 this replaces the FROM/TO
                        ' row, because those rows need flag 1.
                        If .gudt項目Data(intI).mintFlag = 10 Or .gudt項目Data(intI).mintFlag = 11 Then
                            '小項目がある場合の処理(自由選択)
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intI).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'FROM値取得処理
                            row("FROM") = "自由選択"
                            row("TO") = ""
                            row("TOFLAG") = 0
                            dtbTitle.Rows.Add(row)
                        End If
                    Case Is = C_仕入先
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            'FROM値取得処理
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intI).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'FROM値取得処理
                            row("FROM") = .txt仕入先From.Text

                            'TO値取得処理
                            row("TO") = .txt仕入先To.Text
                            row("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag

                            '処理結果       1:範囲指定（FROM-TO）
                            '               0:個別指定（FROMのみ）
                            dtbTitle.Rows.Add(row)
                        End If
                        If .gudt項目Data(intI).mintFlag = 10 Or .gudt項目Data(intI).mintFlag = 11 Then
                            '小項目がある場合の処理(自由選択)
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intI).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'FROM値取得処理
                            row("FROM") = "自由選択"
                            row("TO") = ""
                            row("TOFLAG") = 0
                            dtbTitle.Rows.Add(row)
                        End If
                    Case Is = C_メーカー
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            'FROM値取得処理
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intI).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'FROM値取得処理
                            row("FROM") = .txtメーカーFrom.Text

                            'TO値取得処理
                            row("TO") = .txtメーカーTo.Text
                            row("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag

                            '処理結果       1:範囲指定（FROM-TO）
                            '               0:個別指定（FROMのみ）
                            dtbTitle.Rows.Add(row)
                        End If
                        If .gudt項目Data(intI).mintFlag = 10 Or .gudt項目Data(intI).mintFlag = 11 Then
                            '小項目がある場合の処理(自由選択)
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intI).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'FROM値取得処理
                            row("FROM") = "自由選択"
                            row("TO") = ""
                            row("TOFLAG") = 0
                            dtbTitle.Rows.Add(row)
                        End If
                    ' The product condition has no 自由選択 branch, so flag 10 or 11 adds nothing for
                    ' it.
                    Case Is = C_商品
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            'FROM値取得処理
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intI).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'FROM値取得処理
                            row("FROM") = .txt商品From.Text

                            'TO値取得処理
                            row("TO") = .txt商品To.Text
                            row("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag

                            '処理結果       1:範囲指定（FROM-TO）
                            '               0:個別指定（FROMのみ）
                            dtbTitle.Rows.Add(row)
                        End If
                    Case Is = C_得意先
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            'FROM値取得処理
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intI).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'FROM値取得処理
                            row("FROM") = .txt得意先From.Text

                            'TO値取得処理
                            row("TO") = .txt得意先To.Text
                            row("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag

                            '処理結果       1:範囲指定（FROM-TO）
                            '               0:個別指定（FROMのみ）
                            dtbTitle.Rows.Add(row)
                        End If
                    Case Is = C_担当者
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            'FROM値取得処理
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intI).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'FROM値取得処理
                            row("FROM") = .txt担当者From.Text

                            'TO値取得処理
                            row("TO") = .txt担当者To.Text
                            row("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag

                            '処理結果       1:範囲指定（FROM-TO）
                            '               0:個別指定（FROMのみ）
                            dtbTitle.Rows.Add(row)
                        End If
                    Case Is = C_クラス
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            'FROM値取得処理
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intI).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'FROM値取得処理
                            row("FROM") = .txtクラスFrom.Text

                            'TO値取得処理
                            row("TO") = .txtクラスTo.Text
                            row("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag

                            '処理結果       1:範囲指定（FROM-TO）
                            '               0:個別指定（FROMのみ）
                            dtbTitle.Rows.Add(row)
                        End If
                    Case Is = C_委託
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            'FROM値取得処理
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intI).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'FROM値取得処理
                            row("FROM") = .txt委託From.Text

                            'TO値取得処理
                            row("TO") = .txt委託To.Text
                            row("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag

                            '処理結果       1:範囲指定（FROM-TO）
                            '               0:個別指定（FROMのみ）
                            dtbTitle.Rows.Add(row)
                        End If

                    Case Is = C_レポート
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            'FROM値取得処理
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intI).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'FROM値取得処理
                            row("FROM") = .txtレポートFrom.Text

                            'TO値取得処理
                            row("TO") = .txtレポートTo.Text
                            row("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag

                            '処理結果       1:範囲指定（FROM-TO）
                            '               0:個別指定（FROMのみ）
                            dtbTitle.Rows.Add(row)
                        End If
                    Case Is = C_レジ
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            'FROM値取得処理
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intI).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'FROM値取得処理
                            row("FROM") = .txtレジFrom.Text

                            'TO値取得処理
                            row("TO") = .txtレジTo.Text
                            row("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag

                            '処理結果       1:範囲指定（FROM-TO）
                            '               0:個別指定（FROMのみ）
                            dtbTitle.Rows.Add(row)
                        End If
                    Case Is = C_品番
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            'FROM値取得処理
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intI).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'FROM値取得処理
                            row("FROM") = .txt品番From.Text

                            'TO値取得処理
                            row("TO") = .txt品番to.Text
                            row("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag

                            '処理結果       1:範囲指定（FROM-TO）
                            '               0:個別指定（FROMのみ）
                            dtbTitle.Rows.Add(row)
                        End If
                    Case Is = C_カラー
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            'FROM値取得処理
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intI).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'FROM値取得処理
                            row("FROM") = .txtカラーFrom.Text

                            'TO値取得処理
                            row("TO") = .txtカラーTo.Text
                            row("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag

                            '処理結果       1:範囲指定（FROM-TO）
                            '               0:個別指定（FROMのみ）
                            dtbTitle.Rows.Add(row)
                        End If
                    Case Is = C_サイズ
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            'FROM値取得処理
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intI).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'FROM値取得処理
                            row("FROM") = .txtサイズFrom.Text

                            'TO値取得処理
                            row("TO") = .txtサイズTo.Text
                            row("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag

                            '処理結果       1:範囲指定（FROM-TO）
                            '               0:個別指定（FROMのみ）
                            dtbTitle.Rows.Add(row)
                        End If
                    Case Is = C_季節
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            'FROM値取得処理
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intI).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'FROM値取得処理
                            row("FROM") = .txt季節From.Text

                            'TO値取得処理
                            row("TO") = .txt季節To.Text
                            row("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag

                            '処理結果       1:範囲指定（FROM-TO）
                            '               0:個別指定（FROMのみ）
                            dtbTitle.Rows.Add(row)
                        End If
                        If .gudt項目Data(intI).mintFlag = 10 Or .gudt項目Data(intI).mintFlag = 11 Then
                            '小項目がある場合の処理(自由選択)
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intI).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'FROM値取得処理
                            row("FROM") = "自由選択"
                            row("TO") = ""
                            row("TOFLAG") = 0
                            dtbTitle.Rows.Add(row)
                        End If

                    ' The four year-month-day conditions use only flag 1 and their own From/To
                    ' boxes, just like the plain conditions above.
                    Case Is = C_年月日
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            'FROM値取得処理
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intI).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'FROM値取得処理
                            row("FROM") = .txt年月日From.Text

                            'TO値取得処理
                            row("TO") = .txt年月日To.Text
                            row("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(row)
                        End If
                    Case Is = C_年月日２
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            'FROM値取得処理
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intI).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'FROM値取得処理
                            row("FROM") = .txt年月日２From.Text

                            'TO値取得処理
                            row("TO") = .txt年月日２To.Text
                            row("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(row)
                        End If
                    Case Is = C_年月日３
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            'FROM値取得処理
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intI).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'FROM値取得処理
                            row("FROM") = .txt年月日３From.Text

                            'TO値取得処理
                            row("TO") = .txt年月日３To.Text
                            row("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(row)
                        End If
                    Case Is = C_年月日４
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            'FROM値取得処理
                            intJ = intJ + 1
                            row = dtbTitle.NewRow
                            row("POSY") = .gudt項目Data(intI).mintPosY
                            row("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")

                            'FROM値取得処理
                            row("FROM") = .txt年月日４From.Text

                            'TO値取得処理
                            row("TO") = .txt年月日４To.Text
                            row("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(row)
                        End If
                End Select
            End With
        Next
    End Sub

    ''' <summary>
    ''' Copies sorted condition rows onto the ten numbered label sets lbl1 to lbl10. For example,
    ''' with intmax 2, rows 0 to 2 fill lbl1 to lbl3 and the rest keep their layout state. Rows with
    ''' index 10 or more match no Case and are not printed.
    ''' </summary>
    Private Sub Sub検索条件設定(ByVal dtbTitle As DataTable, ByVal intmax As Integer)
        Dim row As DataRow
        Dim intI As Integer

        '検索条件印字処理

        For intI = 0 To intmax
            ' intmax must not exceed the table's last row index, or this throws. The caller passes
            ' the count from Sub検索条件格納, which matches the table built there.
            row = dtbTitle.Rows(intI)
            'FROM・TO設定
            Select Case intI
                Case Is = 0
                    ' The から separator and the TO label are shown only when TOFLAG is 1. This code
                    ' only ever turns labels on and never hides them, so their hidden state for
                    ' FROM-only rows comes from the layout.
                    If CInt(row("TOFLAG")) = 1 Then
                        lbl1Kara.Visible = True
                        lbl1To.Visible = True
                        lbl1To.Text = row("TO")
                    End If
                    ' The caption and FROM are always shown for a printed row, whether or not it
                    ' is a range.
                    lbl1.Visible = True
                    lbl1From.Visible = True
                    lbl1.Text = row("NAME")
                    lbl1From.Text = row("FROM")
                Case Is = 1
                    If CInt(row("TOFLAG")) = 1 Then
                        lbl2Kara.Visible = True
                        lbl2To.Visible = True
                        lbl2To.Text = row("TO")
                    End If
                    lbl2.Visible = True
                    lbl2From.Visible = True
                    lbl2.Text = row("NAME")
                    lbl2From.Text = row("FROM")
                Case Is = 2
                    If CInt(row("TOFLAG")) = 1 Then
                        lbl3Kara.Visible = True
                        lbl3To.Visible = True
                        lbl3To.Text = row("TO")
                    End If
                    lbl3.Visible = True
                    lbl3From.Visible = True
                    lbl3.Text = row("NAME")
                    lbl3From.Text = row("FROM")
                Case Is = 3
                    If CInt(row("TOFLAG")) = 1 Then
                        lbl4Kara.Visible = True
                        lbl4To.Visible = True
                        lbl4To.Text = row("TO")
                    End If
                    lbl4.Visible = True
                    lbl4From.Visible = True
                    lbl4.Text = row("NAME")
                    lbl4From.Text = row("FROM")
                Case Is = 4
                    If CInt(row("TOFLAG")) = 1 Then
                        lbl5Kara.Visible = True
                        lbl5To.Visible = True
                        lbl5To.Text = row("TO")
                    End If
                    lbl5.Visible = True
                    lbl5From.Visible = True
                    lbl5.Text = row("NAME")
                    lbl5From.Text = row("FROM")
                Case Is = 5
                    If CInt(row("TOFLAG")) = 1 Then
                        lbl6Kara.Visible = True
                        lbl6To.Visible = True
                        lbl6To.Text = row("TO")
                    End If
                    lbl6.Visible = True
                    lbl6From.Visible = True
                    lbl6.Text = row("NAME")
                    lbl6From.Text = row("FROM")
                Case Is = 6
                    If CInt(row("TOFLAG")) = 1 Then
                        lbl7Kara.Visible = True
                        lbl7To.Visible = True
                        lbl7To.Text = row("TO")
                    End If
                    lbl7.Visible = True
                    lbl7From.Visible = True
                    lbl7.Text = row("NAME")
                    lbl7From.Text = row("FROM")
                Case Is = 7
                    If CInt(row("TOFLAG")) = 1 Then
                        lbl8Kara.Visible = True
                        lbl8To.Visible = True
                        lbl8To.Text = row("TO")
                    End If
                    lbl8.Visible = True
                    lbl8From.Visible = True
                    lbl8.Text = row("NAME")
                    lbl8From.Text = row("FROM")
                Case Is = 8
                    If CInt(row("TOFLAG")) = 1 Then
                        lbl9Kara.Visible = True
                        lbl9To.Visible = True
                        lbl9To.Text = row("TO")
                    End If
                    lbl9.Visible = True
                    lbl9From.Visible = True
                    lbl9.Text = row("NAME")
                    lbl9From.Text = row("FROM")
                Case Is = 9
                    If CInt(row("TOFLAG")) = 1 Then
                        lbl10Kara.Visible = True
                        lbl10To.Visible = True
                        lbl10To.Text = row("TO")
                    End If
                    lbl10.Visible = True
                    lbl10From.Visible = True
                    lbl10.Text = row("NAME")
                    lbl10From.Text = row("FROM")
            End Select
        Next

    End Sub

End Class
