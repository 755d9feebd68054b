''' <summary>
''' Prints one detail line per row of gdtbMain, grouped under store headers, using ActiveReports'
''' unbound-data model. DataInitialize declares the report fields and fills the header labels from
''' the print-range form and the global option arrays. FetchData is then raised repeatedly; each
''' call copies the next row into the fields until it reports EOF. Each line carries a time-zone
''' name looked up in gdtbSname, seven slots of quantity and sales values, and each slot's share of
''' the store total looked up in gdtbTenpoTotal. Format handlers add a bookmark per line and
''' alternate the shading, restarting it at each store footer.
''' </summary>
Public Class RptMT2116_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

    ''' <summary>
    ''' Row cursor into gdtbMain. FetchData reads the row at this index and then advances it, so
    ''' after the last fetch it equals the row count. Because nothing resets it, one instance prints
    ''' its data only once.
    ''' </summary>
    Private mintI As Integer = 0
    ''' <summary>
    ''' Shading counter shared by Detail_Format, which reads and increments it, and by
    ''' DataInitialize and GrpFTENPO_Format, which set it back to zero so that the next printed line
    ''' is even-numbered.
    ''' </summary>
    Private i As Integer = 1
    Private mintGyo As Integer
    Private mintDataMax As Integer
    ''' <summary>
    ''' The row count is captured when the instance is constructed, because field initializers run
    ''' in New. gdtbMain must therefore be filled before the report is created. Rows added later are
    ''' never fetched, and if the table is still Nothing at that moment the constructor fails.
    ''' </summary>
    Private mintDitailMax As Integer = gdtbMain.Rows.Count
    Private mintMaxPage As Integer
    Private mintPage As Integer
    Private mbln1LinePrint As Boolean
    Private mintTenpo As Integer
    ''' <summary>
    ''' Row being printed, set by FetchData before the title, store and time-zone fields are derived
    ''' from it.
    ''' </summary>
    Dim mRow_Main As DataRow

    ''' <summary>
    ''' MyBase.New runs first and then the field initializers, including the row-count capture,
    ''' before InitializeReport binds the layout controls to the fields declared below.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeReport()
    End Sub

#Region " ActiveReports Designer で作成されたコード "
    ''' <summary>
    ''' The section fields are WithEvents, so assigning them in InitializeReport is what attaches
    ''' the Handles clauses of Detail_Format, GrpFTENPO_Format and GrpHtenpo_Format.
    ''' </summary>
    Public WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader = Nothing
    Private WithEvents GrpHTENPO As DataDynamics.ActiveReports.GroupHeader = Nothing
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail = Nothing
    Private WithEvents GrpFTENPO As DataDynamics.ActiveReports.GroupFooter = Nothing
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter = Nothing
    ''' <summary>
    ''' Every control field below is assigned by position in InitializeReport. Each field's type has
    ''' to match the control found at its index in the loaded layout.
    ''' </summary>
    Private txtHead As DataDynamics.ActiveReports.TextBox
    Private Label1 As DataDynamics.ActiveReports.Label
    Private Label3 As DataDynamics.ActiveReports.Label
    Private Label4 As DataDynamics.ActiveReports.Label
    Private txtPGMID As DataDynamics.ActiveReports.TextBox
    Private txtVer As DataDynamics.ActiveReports.TextBox
    Private txtSEQ As DataDynamics.ActiveReports.TextBox
    Private txtPage As DataDynamics.ActiveReports.TextBox
    Private txtTotalPage As DataDynamics.ActiveReports.TextBox
    Private Label5 As DataDynamics.ActiveReports.Label
    Private Label6 As DataDynamics.ActiveReports.Label
    Private lblDATE As DataDynamics.ActiveReports.Label
    Private Line1 As DataDynamics.ActiveReports.Line
    Private Label19 As DataDynamics.ActiveReports.Label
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
    ''' <summary>
    ''' Column-heading labels in the store group header. sub検索条件設定処理 fills lblH00 through lblH07
    ''' from gudt帳票ヘッダー項目Data entries 1 and 2, and each lblHn1 to lblHn3 triple from entry 3.
    ''' </summary>
    Private lblH00 As DataDynamics.ActiveReports.Label
    Private lblH01 As DataDynamics.ActiveReports.Label
    Private lblH02 As DataDynamics.ActiveReports.Label
    Private lblH03 As DataDynamics.ActiveReports.Label
    Private lblH04 As DataDynamics.ActiveReports.Label
    Private lblH05 As DataDynamics.ActiveReports.Label
    Private lblH06 As DataDynamics.ActiveReports.Label
    Private lblH07 As DataDynamics.ActiveReports.Label
    Private lblH11 As DataDynamics.ActiveReports.Label
    Private lblH12 As DataDynamics.ActiveReports.Label
    Private lblH13 As DataDynamics.ActiveReports.Label
    Private lblH21 As DataDynamics.ActiveReports.Label
    Private lblH22 As DataDynamics.ActiveReports.Label
    Private lblH23 As DataDynamics.ActiveReports.Label
    Private lblH31 As DataDynamics.ActiveReports.Label
    Private lblH32 As DataDynamics.ActiveReports.Label
    Private lblH33 As DataDynamics.ActiveReports.Label
    Private lblH41 As DataDynamics.ActiveReports.Label
    Private lblH42 As DataDynamics.ActiveReports.Label
    Private lblH43 As DataDynamics.ActiveReports.Label
    Private lblH51 As DataDynamics.ActiveReports.Label
    Private lblH52 As DataDynamics.ActiveReports.Label
    Private lblH53 As DataDynamics.ActiveReports.Label
    Private lblH61 As DataDynamics.ActiveReports.Label
    Private lblH62 As DataDynamics.ActiveReports.Label
    Private lblH63 As DataDynamics.ActiveReports.Label
    Private lblH71 As DataDynamics.ActiveReports.Label
    Private lblH72 As DataDynamics.ActiveReports.Label
    Private lblH73 As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' Detail-section controls. txtTZONE's displayed text is read back by Detail_Format to build
    ''' each line's bookmark.
    ''' </summary>
    Private txtTZONE As DataDynamics.ActiveReports.TextBox
    Private TextBox22 As DataDynamics.ActiveReports.TextBox
    Private TextBox23 As DataDynamics.ActiveReports.TextBox
    Private TextBox24 As DataDynamics.ActiveReports.TextBox
    Private TextBox25 As DataDynamics.ActiveReports.TextBox
    Private TextBox26 As DataDynamics.ActiveReports.TextBox
    Private TextBox27 As DataDynamics.ActiveReports.TextBox
    Private TextBox28 As DataDynamics.ActiveReports.TextBox
    Private TextBox29 As DataDynamics.ActiveReports.TextBox
    Private TextBox30 As DataDynamics.ActiveReports.TextBox
    Private TextBox31 As DataDynamics.ActiveReports.TextBox
    Private TextBox32 As DataDynamics.ActiveReports.TextBox
    Private TextBox33 As DataDynamics.ActiveReports.TextBox
    Private TextBox34 As DataDynamics.ActiveReports.TextBox
    Private TextBox35 As DataDynamics.ActiveReports.TextBox
    Private TextBox36 As DataDynamics.ActiveReports.TextBox
    Private TextBox37 As DataDynamics.ActiveReports.TextBox
    Private TextBox38 As DataDynamics.ActiveReports.TextBox
    Private TextBox39 As DataDynamics.ActiveReports.TextBox
    Private TextBox40 As DataDynamics.ActiveReports.TextBox
    Private TextBox41 As DataDynamics.ActiveReports.TextBox
    Private TextBox42 As DataDynamics.ActiveReports.TextBox
    ''' <summary>
    ''' Store-group-footer controls, taken from GrpFTENPO by position.
    ''' </summary>
    Private TextBox1 As DataDynamics.ActiveReports.TextBox
    Private Line2 As DataDynamics.ActiveReports.Line
    Private TextBox As DataDynamics.ActiveReports.TextBox
    Private TextBox2 As DataDynamics.ActiveReports.TextBox
    Private TextBox4 As DataDynamics.ActiveReports.TextBox
    Private TextBox5 As DataDynamics.ActiveReports.TextBox
    Private TextBox7 As DataDynamics.ActiveReports.TextBox
    Private TextBox8 As DataDynamics.ActiveReports.TextBox
    Private TextBox10 As DataDynamics.ActiveReports.TextBox
    Private TextBox11 As DataDynamics.ActiveReports.TextBox
    Private TextBox13 As DataDynamics.ActiveReports.TextBox
    Private TextBox14 As DataDynamics.ActiveReports.TextBox
    Private TextBox16 As DataDynamics.ActiveReports.TextBox
    Private TextBox17 As DataDynamics.ActiveReports.TextBox
    Private TextBox19 As DataDynamics.ActiveReports.TextBox
    Private TextBox20 As DataDynamics.ActiveReports.TextBox

    ''' <summary>
    ''' Loads the layout that is embedded next to this type and then rebinds every section and
    ''' control field to the loaded objects. This must run before any event handler touches a
    ''' control, which is why the constructor calls it.
    ''' </summary>
    Public Sub InitializeReport()
        ' The resource name has to match the embedded .rpx exactly. A mismatch makes the load
        ' fail, and every later field stays Nothing.
        Me.LoadLayout(Me.GetType, "MT2116.RptMT2116_Out.rpx")
        ' Sections are fetched by name, so the names in the layout file must stay PageHeader,
        ' GrpHTENPO, Detail, GrpFTENPO and PageFooter.
        Me.PageHeader = CType(Me.Sections("PageHeader"), DataDynamics.ActiveReports.PageHeader)
        Me.GrpHTENPO = CType(Me.Sections("GrpHTENPO"), DataDynamics.ActiveReports.GroupHeader)
        Me.Detail = CType(Me.Sections("Detail"), DataDynamics.ActiveReports.Detail)
        Me.GrpFTENPO = CType(Me.Sections("GrpFTENPO"), DataDynamics.ActiveReports.GroupFooter)
        Me.PageFooter = CType(Me.Sections("PageFooter"), DataDynamics.ActiveReports.PageFooter)
        ' Controls are fetched by index within their section. Adding, removing or reordering
        ' controls in the layout shifts these indexes: a type mismatch throws
        ' InvalidCastException, and a matching type silently binds the wrong control.
        Me.txtHead = CType(Me.PageHeader.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.Label1 = CType(Me.PageHeader.Controls(1), DataDynamics.ActiveReports.Label)
        Me.Label3 = CType(Me.PageHeader.Controls(2), DataDynamics.ActiveReports.Label)
        Me.Label4 = CType(Me.PageHeader.Controls(3), DataDynamics.ActiveReports.Label)
        Me.txtPGMID = CType(Me.PageHeader.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtVer = CType(Me.PageHeader.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtSEQ = CType(Me.PageHeader.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.txtPage = CType(Me.PageHeader.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.txtTotalPage = CType(Me.PageHeader.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.Label5 = CType(Me.PageHeader.Controls(9), DataDynamics.ActiveReports.Label)
        Me.Label6 = CType(Me.PageHeader.Controls(10), DataDynamics.ActiveReports.Label)
        Me.lblDATE = CType(Me.PageHeader.Controls(11), DataDynamics.ActiveReports.Label)
        ' Group header indexes run from 0 to 78. They cover the condition labels lbl1 to lbl10
        ' (with their Kara, From and To parts), the option labels lbl11 to lbl13 and the column
        ' headings.
        Me.Line1 = CType(Me.GrpHTENPO.Controls(0), DataDynamics.ActiveReports.Line)
        Me.Label19 = CType(Me.GrpHTENPO.Controls(1), DataDynamics.ActiveReports.Label)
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
        Me.lblH00 = CType(Me.GrpHTENPO.Controls(50), DataDynamics.ActiveReports.Label)
        Me.lblH01 = CType(Me.GrpHTENPO.Controls(51), DataDynamics.ActiveReports.Label)
        Me.lblH02 = CType(Me.GrpHTENPO.Controls(52), DataDynamics.ActiveReports.Label)
        Me.lblH03 = CType(Me.GrpHTENPO.Controls(53), DataDynamics.ActiveReports.Label)
        Me.lblH04 = CType(Me.GrpHTENPO.Controls(54), DataDynamics.ActiveReports.Label)
        Me.lblH05 = CType(Me.GrpHTENPO.Controls(55), DataDynamics.ActiveReports.Label)
        Me.lblH06 = CType(Me.GrpHTENPO.Controls(56), DataDynamics.ActiveReports.Label)
        Me.lblH07 = CType(Me.GrpHTENPO.Controls(57), DataDynamics.ActiveReports.Label)
        Me.lblH11 = CType(Me.GrpHTENPO.Controls(58), DataDynamics.ActiveReports.Label)
        Me.lblH12 = CType(Me.GrpHTENPO.Controls(59), DataDynamics.ActiveReports.Label)
        Me.lblH13 = CType(Me.GrpHTENPO.Controls(60), DataDynamics.ActiveReports.Label)
        Me.lblH21 = CType(Me.GrpHTENPO.Controls(61), DataDynamics.ActiveReports.Label)
        Me.lblH22 = CType(Me.GrpHTENPO.Controls(62), DataDynamics.ActiveReports.Label)
        Me.lblH23 = CType(Me.GrpHTENPO.Controls(63), DataDynamics.ActiveReports.Label)
        Me.lblH31 = CType(Me.GrpHTENPO.Controls(64), DataDynamics.ActiveReports.Label)
        Me.lblH32 = CType(Me.GrpHTENPO.Controls(65), DataDynamics.ActiveReports.Label)
        Me.lblH33 = CType(Me.GrpHTENPO.Controls(66), DataDynamics.ActiveReports.Label)
        Me.lblH41 = CType(Me.GrpHTENPO.Controls(67), DataDynamics.ActiveReports.Label)
        Me.lblH42 = CType(Me.GrpHTENPO.Controls(68), DataDynamics.ActiveReports.Label)
        Me.lblH43 = CType(Me.GrpHTENPO.Controls(69), DataDynamics.ActiveReports.Label)
        Me.lblH51 = CType(Me.GrpHTENPO.Controls(70), DataDynamics.ActiveReports.Label)
        Me.lblH52 = CType(Me.GrpHTENPO.Controls(71), DataDynamics.ActiveReports.Label)
        Me.lblH53 = CType(Me.GrpHTENPO.Controls(72), DataDynamics.ActiveReports.Label)
        Me.lblH61 = CType(Me.GrpHTENPO.Controls(73), DataDynamics.ActiveReports.Label)
        Me.lblH62 = CType(Me.GrpHTENPO.Controls(74), DataDynamics.ActiveReports.Label)
        Me.lblH63 = CType(Me.GrpHTENPO.Controls(75), DataDynamics.ActiveReports.Label)
        Me.lblH71 = CType(Me.GrpHTENPO.Controls(76), DataDynamics.ActiveReports.Label)
        Me.lblH72 = CType(Me.GrpHTENPO.Controls(77), DataDynamics.ActiveReports.Label)
        Me.lblH73 = CType(Me.GrpHTENPO.Controls(78), DataDynamics.ActiveReports.Label)
        ' Detail indexes run from 0 to 21: the time-zone box followed by twenty-one value boxes.
        Me.txtTZONE = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.TextBox22 = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.TextBox23 = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.TextBox24 = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.TextBox25 = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.TextBox26 = CType(Me.Detail.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.TextBox27 = CType(Me.Detail.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.TextBox28 = CType(Me.Detail.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.TextBox29 = CType(Me.Detail.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.TextBox30 = CType(Me.Detail.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.TextBox31 = CType(Me.Detail.Controls(10), DataDynamics.ActiveReports.TextBox)
        Me.TextBox32 = CType(Me.Detail.Controls(11), DataDynamics.ActiveReports.TextBox)
        Me.TextBox33 = CType(Me.Detail.Controls(12), DataDynamics.ActiveReports.TextBox)
        Me.TextBox34 = CType(Me.Detail.Controls(13), DataDynamics.ActiveReports.TextBox)
        Me.TextBox35 = CType(Me.Detail.Controls(14), DataDynamics.ActiveReports.TextBox)
        Me.TextBox36 = CType(Me.Detail.Controls(15), DataDynamics.ActiveReports.TextBox)
        Me.TextBox37 = CType(Me.Detail.Controls(16), DataDynamics.ActiveReports.TextBox)
        Me.TextBox38 = CType(Me.Detail.Controls(17), DataDynamics.ActiveReports.TextBox)
        Me.TextBox39 = CType(Me.Detail.Controls(18), DataDynamics.ActiveReports.TextBox)
        Me.TextBox40 = CType(Me.Detail.Controls(19), DataDynamics.ActiveReports.TextBox)
        Me.TextBox41 = CType(Me.Detail.Controls(20), DataDynamics.ActiveReports.TextBox)
        Me.TextBox42 = CType(Me.Detail.Controls(21), DataDynamics.ActiveReports.TextBox)
        ' Footer indexes run from 0 to 15 and include the separator line at index 1.
        Me.TextBox1 = CType(Me.GrpFTENPO.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.Line2 = CType(Me.GrpFTENPO.Controls(1), DataDynamics.ActiveReports.Line)
        Me.TextBox = CType(Me.GrpFTENPO.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.TextBox2 = CType(Me.GrpFTENPO.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.TextBox4 = CType(Me.GrpFTENPO.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.TextBox5 = CType(Me.GrpFTENPO.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.TextBox7 = CType(Me.GrpFTENPO.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.TextBox8 = CType(Me.GrpFTENPO.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.TextBox10 = CType(Me.GrpFTENPO.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.TextBox11 = CType(Me.GrpFTENPO.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.TextBox13 = CType(Me.GrpFTENPO.Controls(10), DataDynamics.ActiveReports.TextBox)
        Me.TextBox14 = CType(Me.GrpFTENPO.Controls(11), DataDynamics.ActiveReports.TextBox)
        Me.TextBox16 = CType(Me.GrpFTENPO.Controls(12), DataDynamics.ActiveReports.TextBox)
        Me.TextBox17 = CType(Me.GrpFTENPO.Controls(13), DataDynamics.ActiveReports.TextBox)
        Me.TextBox19 = CType(Me.GrpFTENPO.Controls(14), DataDynamics.ActiveReports.TextBox)
        Me.TextBox20 = CType(Me.GrpFTENPO.Controls(15), DataDynamics.ActiveReports.TextBox)
    End Sub

#End Region

    ''' <summary>
    ''' Runs once before the first FetchData. It adjusts the page-number area, fills the header
    ''' labels, declares every field FetchData will write, and sets the values that stay the same on
    ''' every line.
    ''' </summary>
    Private Sub RptMT2116_Out_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DataInitialize
        ' When gintIniTotalPage is 1, the current-page box and its label are hidden and Label6 is
        ' moved left. txtTotalPage switches to a running summary over the whole report.
        If gintIniTotalPage = 1 Then
            Label6.Left = 9.66F
            ' SummaryRunning.All keeps accumulating across groups and pages instead of restarting,
            ' so the box shows a figure for the whole report.
            Me.txtTotalPage.SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.All
            Me.txtPage.Visible = False
            Me.Label5.Visible = False
        End If

        ' Header labels are filled once here rather than per row, because they depend only on the
        ' print-range form and option arrays and not on gdtbMain.
        Call sub検索条件設定処理()

        ' The store footer is forced visible, whatever its visibility in the layout.
        Me.GrpFTENPO.Visible = True
        ' In unbound mode each field must be declared here before FetchData assigns to it. The
        ' string names must match both the Fields(...) lookups below and the DataField settings of
        ' the layout controls.
        Me.Fields.Add("PGMID")
        Me.Fields.Add("VER")
        Me.Fields.Add("SEQ")
        Me.Fields.Add("DATE")
        Me.Fields.Add("TITLE")
        Me.Fields.Add("H_TENPO_CD")
        Me.Fields.Add("H_TENPO_NM")
        Me.Fields.Add("TENPO_KEY")
        Me.Fields.Add("TZONE")
        Me.Fields.Add("1_KOSU")
        Me.Fields.Add("1_URKEI")
        Me.Fields.Add("1_KOUSEI")
        Me.Fields.Add("2_KOSU")
        Me.Fields.Add("2_URKEI")
        Me.Fields.Add("2_KOUSEI")
        Me.Fields.Add("3_KOSU")
        Me.Fields.Add("3_URKEI")
        Me.Fields.Add("3_KOUSEI")
        Me.Fields.Add("4_KOSU")
        Me.Fields.Add("4_URKEI")
        Me.Fields.Add("4_KOUSEI")
        Me.Fields.Add("5_KOSU")
        Me.Fields.Add("5_URKEI")
        Me.Fields.Add("5_KOUSEI")
        Me.Fields.Add("6_KOSU")
        Me.Fields.Add("6_URKEI")
        Me.Fields.Add("6_KOUSEI")
        Me.Fields.Add("7_KOSU")
        Me.Fields.Add("7_URKEI")
        Me.Fields.Add("7_KOUSEI")
        ' Resets the shading counter so that the first detail line of the run has an even count.
        i = 0
        ' ｶｳﾝﾄ変数初期化
        Me.mintPage = 0
        Me.mintGyo = 0
        Me.mbln1LinePrint = True
        ' PGMID, VER, SEQ and DATE are set only once. Unbound fields keep their value between
        ' fetches, so these print unchanged on every page.
        Me.Fields("PGMID").Value = gstrPGMID
        Me.Fields("VER").Value = gstrVER
        ' The "#######0" pattern prints the sequence number with no separators and at least one
        ' digit; 42 becomes "42" and 0 becomes "0".
        Me.Fields("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#######0")
        ' Characters that are not date codes pass through Format as literals, so only yyyy, MM,
        ' dd, HH, mm and ss are replaced by the current date and time.
        Me.Fields("DATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")
        ' Slot 0 of the progress array holds the total row count, and FetchData updates slot 1
        ' with the number of rows done.
        gcntFP.mcntFPintPbar(0) = mintDitailMax

    End Sub

    ''' <summary>
    ''' Called once per record. It either signals EOF or fills every field for the row at mintI and
    ''' then advances the cursor, so each row becomes exactly one detail line.
    ''' </summary>
    Private Sub RptMT2116_Out_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles Me.FetchData
        ' Two-element key: the upper bound 1 gives indexes 0 and 1, which matches the two-column
        ' primary key searched in gdtbSname.
        Dim mFindValue(1) As Object


        ' With 3 rows, mintDitailMax is 3, so fetches for mintI 0, 1 and 2 print and the fourth
        ' call (mintI = 3 > 2) ends the report. With 0 rows the very first call reports EOF.
        If mintI > mintDitailMax - 1 Then
            eArgs.EOF = True
            Exit Sub
        End If

        ' Item throws if the index is out of range. The EOF check above keeps mintI below the
        ' count captured at construction.
        mRow_Main = gdtbMain.Rows.Item(mintI)

        'タイトル
        Select Case gintRbnFlag2

            ' The title suffix is chosen by gintRbnFlag2 from 1 to 6 and is rewritten on every
            ' row. Any other value assigns nothing, so TITLE keeps whatever value it last had.
            Case 1
                '---------------------------------------------------------------------
                ' ﾗｼﾞｵﾎﾞﾀﾝ第2条件がONならタイトル項目追加
                '---------------------------------------------------------------------
                Fields("TITLE").Value = gHeaderTitle & "（日次）"
            Case 2
                '---------------------------------------------------------------------
                ' ﾗｼﾞｵﾎﾞﾀﾝ第2条件がONならタイトル項目追加
                '---------------------------------------------------------------------
                Fields("TITLE").Value = gHeaderTitle & "（週）"
            Case 3
                '---------------------------------------------------------------------
                ' ﾗｼﾞｵﾎﾞﾀﾝ第2条件がONならタイトル項目追加
                '---------------------------------------------------------------------
                Fields("TITLE").Value = gHeaderTitle & "（月次）"
            Case 4
                '---------------------------------------------------------------------
                ' ﾗｼﾞｵﾎﾞﾀﾝ第2条件がONならタイトル項目追加
                '---------------------------------------------------------------------
                Fields("TITLE").Value = gHeaderTitle & "（4半期）"

            Case 5
                '---------------------------------------------------------------------
                ' ﾗｼﾞｵﾎﾞﾀﾝ第2条件がONならタイトル項目追加
                '---------------------------------------------------------------------
                Fields("TITLE").Value = gHeaderTitle & "（年次）"
            Case 6
                '---------------------------------------------------------------------
                ' ﾗｼﾞｵﾎﾞﾀﾝ第2条件がONならタイトル項目追加
                '---------------------------------------------------------------------
                Fields("TITLE").Value = gHeaderTitle & "（期間）"
        End Select

        ' "####0" prints the store number without separators, so 12 becomes "12" and 99999 becomes
        ' "99999". The value is stored as text in TENPO_KEY for every row, including the total
        ' row.
        Fields("TENPO_KEY").Value = Format(mRow_Main("TENPO"), "####0")
        ' Store 99999 marks the all-store total row. It gets a blank code and the fixed name 店舗合計
        ' instead of a name lookup. CInt throws if TENPO is DBNull.
        If CInt(mRow_Main("TENPO")) = 99999 Then
            Fields("H_TENPO_CD").Value = ""
            Fields("H_TENPO_NM").Value = "店舗合計"
        Else
            Fields("H_TENPO_CD").Value = Format(mRow_Main("TENPO"), "####0")
            ' The store name comes from gFnc店舗名称取得 with the numeric store code.
            Fields("H_TENPO_NM").Value = gFnc店舗名称取得(CInt(mRow_Main("TENPO")))
        End If

        ' Key parts in primary-key column order: the constant 5 in the first key column and the
        ' row's TZONE in the second.
        mFindValue(0) = 5
        mFindValue(1) = mRow_Main("TZONE")

        ' Rows.Find needs gdtbSname to have a primary key of exactly two columns, otherwise it
        ' throws. It returns Nothing when no row matches.
        Dim mRow As DataRow = gdtbSname.Rows.Find(mFindValue)
        ' For an unknown time zone, the text of message 87 is shown instead. If FncGET_MSG returns
        ' False, TZONE is not assigned for this row.
        If mRow Is Nothing Then
            With gobjCommDB
                If .FncGET_MSG(87, 87) = True Then
                    Fields("TZONE").Value = .mstrMsg_1
                End If
            End With
        Else
            ' CStr throws InvalidCastException if the NM column holds DBNull.
            Fields("TZONE").Value = CStr(mRow("NM"))
        End If
        ' Fills the seven quantity, sales and ratio slots. This must come after mRow_Main is set
        ' and before EOF is reported as False.
        Call SubItem_Data_Set(mRow_Main)

        ' The cursor advances only after every field is filled, so an exception while building a
        ' row leaves mintI pointing at that row.
        mintI = mintI + 1
        ' Progress slot 1 receives the number of rows fetched so far, counted after the increment.
        ' After the last row it equals the value written to slot 0 in DataInitialize.
        gcntFP.mcntFPintPbar(1) = mintI
        gcntFP.cntsubFP_Disp(6)
        ' Reporting EOF as False tells the engine to print the values just written and to call
        ' FetchData again.
        eArgs.EOF = False

    End Sub

    ''' <summary>
    ''' Raised for each detail line before it is drawn. It records a navigation bookmark and picks
    ''' the background colour from the shared counter.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format

        ' The bookmark is built from the text the header and detail controls currently show. The
        ' backslash splits it into a store-level entry and a nested time-zone entry; a line for
        ' store 12 at zone X reads "(店舗：12)name" then "(時間帯：X)".
        Me.Detail.AddBookmark("(店舗：" & lblH_TENPO_CD.Text & ")" & lblH_TENPO_NM.Text & "\(時間帯：" & txtTZONE.Text & ")")
        ' Shading alternates by detail line: even counts get WhiteSmoke and odd counts get White.
        ' The counter is the class field i.
        If i Mod 2 = 0 Then
            Me.Detail.BackColor = Color.WhiteSmoke
        Else
            Me.Detail.BackColor = Color.White
        End If
        i = i + 1

    End Sub

    ''' <summary>
    ''' Runs at the end of each store group. Resetting the counter makes every store's first line an
    ''' even count, so each store's shading starts with WhiteSmoke whatever the previous store's
    ''' line count was.
    ''' </summary>
    Private Sub GrpFTENPO_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrpFTENPO.Format
        i = 0
    End Sub

    Private Sub GrpHtenpo_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrpHTENPO.Format
    End Sub

    ''' <summary>
    ''' Copies the seven quantity and sales slots of one gdtbMain row into the fields as formatted
    ''' text. It then computes each slot's sales as a percentage of the same store's total in
    ''' gdtbTenpoTotal.
    ''' </summary>
    Private Sub SubItem_Data_Set(ByVal Row As DataRow)
        ' One-element key, because gdtbTenpoTotal is searched by the store code alone.
        Dim mFindValue(0) As Object
        Dim mRowH As DataRow


        ' "#,##0" adds thousands separators with no decimals: 1234567 becomes "1,234,567" and -500
        ' becomes "-500". These columns must not be DBNull, or Format prints an empty string.
        Me.Fields("1_KOSU").Value = Format(Row("1_KOSU"), "#,##0")
        Me.Fields("1_URKEI").Value = Format(Row("1_URKEI"), "#,##0")
        Me.Fields("2_KOSU").Value = Format(Row("2_KOSU"), "#,##0")
        Me.Fields("2_URKEI").Value = Format(Row("2_URKEI"), "#,##0")
        Me.Fields("3_KOSU").Value = Format(Row("3_KOSU"), "#,##0")
        Me.Fields("3_URKEI").Value = Format(Row("3_URKEI"), "#,##0")
        Me.Fields("4_KOSU").Value = Format(Row("4_KOSU"), "#,##0")
        Me.Fields("4_URKEI").Value = Format(Row("4_URKEI"), "#,##0")
        Me.Fields("5_KOSU").Value = Format(Row("5_KOSU"), "#,##0")
        Me.Fields("5_URKEI").Value = Format(Row("5_URKEI"), "#,##0")
        Me.Fields("6_KOSU").Value = Format(Row("6_KOSU"), "#,##0")
        Me.Fields("6_URKEI").Value = Format(Row("6_URKEI"), "#,##0")
        Me.Fields("7_KOSU").Value = Format(Row("7_KOSU"), "#,##0")
        Me.Fields("7_URKEI").Value = Format(Row("7_URKEI"), "#,##0")

        ' The ratio fields are blanked on every row first. Otherwise a row whose ratio is skipped
        ' below would still show the previous row's percentage, since unbound field values persist
        ' between fetches.
        Me.Fields("1_KOUSEI").Value = ""
        Me.Fields("2_KOUSEI").Value = ""
        Me.Fields("3_KOUSEI").Value = ""
        Me.Fields("4_KOUSEI").Value = ""
        Me.Fields("5_KOUSEI").Value = ""
        Me.Fields("6_KOUSEI").Value = ""
        Me.Fields("7_KOUSEI").Value = ""

        ' The same store code is used here as the group key, so the total row 99999 is also looked
        ' up, in case gdtbTenpoTotal holds a row for it.
        mFindValue(0) = Row("TENPO")
        ' Find needs gdtbTenpoTotal to have a single-column primary key on the store code.
        mRowH = gdtbTenpoTotal.Rows.Find(mFindValue)

        ' No total row for this store leaves all seven ratios blank, while quantities and sales
        ' still print.
        If mRowH Is Nothing Then
            Exit Sub
        End If

        ' A ratio is printed only when both the line's sales and the store's sales are positive.
        ' This also prevents division by zero. Or does not short-circuit, so both CDec conversions
        ' always run and either column being DBNull throws.
        If CDec(Row("1_URKEI")) <= 0 Or CDec(mRowH("1_URKEI")) <= 0 Then

        Else
            ' Example: line sales 250 and store total 1000 give 250 / 1000 * 100 = 25, printed as
            ' "25.0". 1 of 3 gives 33.333…, printed as "33.3". The result is not capped at 100.
            Me.Fields("1_KOUSEI").Value = Format(CDec(Row("1_URKEI")) / CDec(mRowH("1_URKEI")) * 100, "###0.0")
        End If

        ' Slots 2 to 7 repeat the same rule with their own sales columns, each pairing the line
        ' value with the same slot in the store total row.
        If CDec(Row("2_URKEI")) <= 0 Or CDec(mRowH("2_URKEI")) <= 0 Then

        Else
            Me.Fields("2_KOUSEI").Value = Format(CDec(Row("2_URKEI")) / CDec(mRowH("2_URKEI")) * 100, "###0.0")
        End If

        If CDec(Row("3_URKEI")) <= 0 Or CDec(mRowH("3_URKEI")) <= 0 Then

        Else
            Me.Fields("3_KOUSEI").Value = Format(CDec(Row("3_URKEI")) / CDec(mRowH("3_URKEI")) * 100, "###0.0")
        End If

        If CDec(Row("4_URKEI")) <= 0 Or CDec(mRowH("4_URKEI")) <= 0 Then

        Else
            Me.Fields("4_KOUSEI").Value = Format(CDec(Row("4_URKEI")) / CDec(mRowH("4_URKEI")) * 100, "###0.0")
        End If

        If CDec(Row("5_URKEI")) <= 0 Or CDec(mRowH("5_URKEI")) <= 0 Then

        Else
            Me.Fields("5_KOUSEI").Value = Format(CDec(Row("5_URKEI")) / CDec(mRowH("5_URKEI")) * 100, "###0.0")
        End If

        If CDec(Row("6_URKEI")) <= 0 Or CDec(mRowH("6_URKEI")) <= 0 Then

        Else
            Me.Fields("6_KOUSEI").Value = Format(CDec(Row("6_URKEI")) / CDec(mRowH("6_URKEI")) * 100, "###0.0")
        End If

        If CDec(Row("7_URKEI")) <= 0 Or CDec(mRowH("7_URKEI")) <= 0 Then

        Else
            Me.Fields("7_KOUSEI").Value = Format(CDec(Row("7_URKEI")) / CDec(mRowH("7_URKEI")) * 100, "###0.0")
        End If


    End Sub

    ''' <summary>
    ''' Fills the header area once. It gathers the active print-range conditions into a table, sorts
    ''' them by their position value and places them in label slots 1 to 10. It then shows the
    ''' chosen radio options in lbl11 to lbl13 and sets the column headings.
    ''' </summary>
    Private Sub sub検索条件設定処理()
        Dim dtbTitle As DataTable
        Dim dtbtitle_new As DataTable = New DataTable
        ' This local i shadows the class field of the same name, so the shading counter is not
        ' disturbed. Here i carries the index of the last condition row.
        Dim i As Integer
        Dim mstrSort As String = " POSY "
        ' Upper bound 7 gives eight elements. Index 0 is never filled, so weekday headings are
        ' addressed 1 to 7.
        Dim ArrayWeek(7) As String

        '印字用データー準備
        subdtbTilet_New_Set(dtbtitle_new)

        ' Starting at -1 lets Sub検索条件格納 increment before each row it adds, so afterwards i equals
        ' the row count minus one, and stays -1 if no condition applies.
        i = -1
        ' i is passed ByRef and comes back as the index of the last row added.
        Sub検索条件格納(dtbtitle_new, i)


        'ソート処理
        Dim dmyTable As DataView
        ' The table's default view supplies the sorted order. The rows themselves are not
        ' reordered, which is why they are copied out below.
        dmyTable = dtbtitle_new.DefaultView
        ' Clone copies only the column schema and defaults, giving an empty table with the same
        ' columns to receive the rows in sorted order.
        dtbTitle = dtbtitle_new.Clone()

        ' Ascending by POSY, so the condition with the smallest position value goes to label slot
        ' 1, the next to slot 2, and so on.
        dmyTable.Sort = mstrSort

        Dim mRowV As DataRowView
        ' ImportRow copies each row, with its values and state, into the clone in view order.
        For Each mRowV In dmyTable
            dtbTitle.ImportRow(mRowV.Row)
        Next
        ' The unsorted table is emptied and the variable now refers to the sorted copy, which is
        ' what Sub検索条件設定 reads.
        dtbtitle_new.Clear()
        dtbtitle_new = dtbTitle

        ' The row count does not change during sorting, so the index returned by Sub検索条件格納 still
        ' marks the last row of the sorted table.
        Sub検索条件設定(dtbtitle_new, i)


        dtbtitle_new = Nothing
        Dim j As Integer = 2

        ' Entry 2 of the radio-box array feeds lbl11 and is shown only when its flag is 1. The
        ' text is the group-box name, two spaces and the option name picked by gintRbn2_Type.
        If gudtラジオボックス項目Data(j).mintFlag = 1 Then
            lbl11.Visible = True
            ' Option types 1 to 8 select mstrchkNm1 to mstrchkNm8. Any other value makes lbl11
            ' visible with its text left unchanged.
            Select Case gintRbn2_Type
                Case 1
                    lbl11.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm1
                Case 2
                    lbl11.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm2
                Case 3
                    lbl11.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm3
                Case 4
                    lbl11.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm4
                Case 5
                    lbl11.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm5
                Case 6
                    lbl11.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm6
                Case 7
                    lbl11.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm7
                Case 8
                    lbl11.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm8
            End Select
        End If

        j = 1
        ' Entry 1 with gintRbn1_Type fills lbl12 in the same way: group-box name, two spaces, then
        ' the option name for types 1 to 8.
        If gudtラジオボックス項目Data(j).mintFlag = 1 Then
            lbl12.Visible = True
            Select Case gintRbn1_Type
                Case 1
                    lbl12.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm1
                Case 2
                    lbl12.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm2
                Case 3
                    lbl12.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm3
                Case 4
                    lbl12.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm4
                Case 5
                    lbl12.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm5
                Case 6
                    lbl12.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm6
                Case 7
                    lbl12.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm7
                Case 8
                    lbl12.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm8
            End Select
        End If

        j = 3
        ' Entry 3 with gintRbn3_Type fills lbl13 by the same rule.
        If gudtラジオボックス項目Data(j).mintFlag = 1 Then
            lbl13.Visible = True
            Select Case gintRbn3_Type
                Case 1
                    lbl13.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm1
                Case 2
                    lbl13.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm2
                Case 3
                    lbl13.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm3
                Case 4
                    lbl13.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm4
                Case 5
                    lbl13.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm5
                Case 6
                    lbl13.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm6
                Case 7
                    lbl13.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm7
                Case 8
                    lbl13.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm8
            End Select
        End If

        j = 1
        ' The first column heading uses the third heading name of header entry 1.
        Me.lblH00.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm3
        '-------------------------
        j = 2
        ' The seven heading names of header entry 2 are loaded into positions 1 to 7, so gintWeek
        ' can reorder them.
        ArrayWeek(1) = gudt帳票ヘッダー項目Data(j).mstrHeaderNm1
        ArrayWeek(2) = gudt帳票ヘッダー項目Data(j).mstrHeaderNm2
        ArrayWeek(3) = gudt帳票ヘッダー項目Data(j).mstrHeaderNm3
        ArrayWeek(4) = gudt帳票ヘッダー項目Data(j).mstrHeaderNm4
        ArrayWeek(5) = gudt帳票ヘッダー項目Data(j).mstrHeaderNm5
        ArrayWeek(6) = gudt帳票ヘッダー項目Data(j).mstrHeaderNm6
        ArrayWeek(7) = gudt帳票ヘッダー項目Data(j).mstrHeaderNm7

        ' Each heading slot n shows the name at position gintWeek(n). If gintWeek(1) is 3, lblH01
        ' shows mstrHeaderNm3. Values must be 1 to 7: 0 gives the unfilled element and anything
        ' above 7 throws IndexOutOfRangeException.
        Me.lblH01.Text = ArrayWeek(gintWeek(1))
        Me.lblH02.Text = ArrayWeek(gintWeek(2))
        Me.lblH03.Text = ArrayWeek(gintWeek(3))
        Me.lblH04.Text = ArrayWeek(gintWeek(4))
        Me.lblH05.Text = ArrayWeek(gintWeek(5))
        Me.lblH06.Text = ArrayWeek(gintWeek(6))
        Me.lblH07.Text = ArrayWeek(gintWeek(7))
        j = 3
        ' The same three sub-headings from header entry 3 are repeated under each of the seven
        ' column groups.
        Me.lblH11.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm1
        Me.lblH12.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm2
        Me.lblH13.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm3
        Me.lblH21.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm1
        Me.lblH22.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm2
        Me.lblH23.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm3
        Me.lblH31.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm1
        Me.lblH32.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm2
        Me.lblH33.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm3
        Me.lblH41.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm1
        Me.lblH42.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm2
        Me.lblH43.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm3
        Me.lblH51.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm1
        Me.lblH52.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm2
        Me.lblH53.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm3
        Me.lblH61.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm1
        Me.lblH62.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm2
        Me.lblH63.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm3
        Me.lblH71.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm1
        Me.lblH72.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm2
        Me.lblH73.Text = gudt帳票ヘッダー項目Data(j).mstrHeaderNm3

    End Sub

    ''' <summary>
    ''' Gives the condition table its five columns. ByRef is not needed because the table object
    ''' itself is changed, not replaced.
    ''' </summary>
    Private Sub subdtbTilet_New_Set(ByRef dtbtitle As DataTable)

        ' Clear removes rows only. Called twice on the same table, the Columns.Add calls would
        ' throw DuplicateNameException.
        dtbtitle.Clear()
        dtbtitle.Columns.Add("NAME", GetType(String))
        dtbtitle.Columns.Add("POSY", GetType(Integer))
        dtbtitle.Columns.Add("FROM", GetType(String))
        ' The column is named "To" but rows write "TO". The lookup still works because DataTable
        ' column names resolve case-insensitively when only one column matches ignoring case.
        dtbtitle.Columns.Add("To", GetType(String))
        dtbtitle.Columns.Add("TOFLAG", GetType(Integer))
        ' The defaults matter because some rows set only FROM. Those rows keep TO as "" and TOFLAG
        ' as 0, so CInt(TOFLAG) in Sub検索条件設定 never meets DBNull and their To label stays hidden.
        dtbtitle.Columns("NAME").DefaultValue = ""
        dtbtitle.Columns("POSY").DefaultValue = 0
        dtbtitle.Columns("FROM").DefaultValue = ""
        dtbtitle.Columns("To").DefaultValue = ""
        dtbtitle.Columns("TOFLAG").DefaultValue = 0
    End Sub

    ''' <summary>
    ''' For each of the 23 print-range items, adds a row for every condition that applies. A row
    ''' holds the item name without asterisks, its position, and its From/To text read from
    ''' gFrmプリント範囲. intJ is raised by one per row added, so on return it is the index of the last
    ''' row.
    ''' </summary>
    Private Sub Sub検索条件格納(ByRef dtbTitle As DataTable, ByRef intJ As Integer)
        Dim dtbRow As DataRow
        Dim i As Integer


        ' Items 1 to 23 each have their own case. Except for item 2, an item is normally included
        ' only when its mintFlag in gudt項目Data is 1.
        For i = 1 To 23

            With gFrmプリント範囲
                Select Case i
                    Case 1  '店舗
                        ' The store condition is included when its flag is 1 or when gintIni処理店舗
                        ' is not 99999, so a fixed single-store run always shows its store.
                        If .gudt項目Data(i).mintFlag = 1 Or gintIni処理店舗 <> 99999 Then
                            intJ += 1
                            dtbRow = dtbTitle.NewRow
                            dtbRow.Item("POSY") = .gudt項目Data(i).mintPosY
                            dtbRow.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbRow.Item("FROM") = gFrmプリント範囲.txt店舗From.Text
                            ' The To value and its flag are filled only in all-store mode (99999).
                            ' In single-store mode the row keeps TOFLAG 0 and prints only the From
                            ' store.
                            If gintIni処理店舗 = 99999 Then
                                dtbRow.Item("TO") = gFrmプリント範囲.txt店舗To.Text
                                dtbRow.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            End If
                            dtbTitle.Rows.Add(dtbRow)
                        End If
                        ' Flag values 10 and 11 add a row whose From text is 自由選択 with an empty To
                        ' and TOFLAG 0, so only the name and that text are shown. The same rule is
                        ' used for items 6, 7, 8 and 19.
                        If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                            intJ += 1
                            dtbRow = dtbTitle.NewRow
                            dtbRow.Item("POSY") = .gudt項目Data(i).mintPosY
                            dtbRow.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbRow.Item("FROM") = "自由選択"
                            dtbRow.Item("TO") = ""
                            dtbRow.Item("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtbRow)
                        End If
                    Case 2  '年月From To
                        ' Year-month is included according to the visibility of the form's lbl年月,
                        ' not the item flag, so its presence follows the form's layout.
                        If gFrmプリント範囲.lbl年月.Visible Then
                            intJ += 1
                            dtbRow = dtbTitle.NewRow
                            dtbRow.Item("POSY") = .gudt項目Data(i).mintPosY
                            dtbRow.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbRow.Item("FROM") = gFrmプリント範囲.txt年月From.Text
                            dtbRow.Item("TO") = gFrmプリント範囲.txt年月To.Text
                            dtbRow.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbRow)
                        End If

                    Case 3 '日付From To
                        ' For dates, To and its flag are copied only while txt日付To is visible.
                        ' Otherwise the row falls back to the defaults and prints a single date.
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ += 1
                            dtbRow = dtbTitle.NewRow
                            dtbRow.Item("POSY") = .gudt項目Data(i).mintPosY
                            dtbRow.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbRow.Item("FROM") = gFrmプリント範囲.txt日付From.Text
                            If gFrmプリント範囲.txt日付To.Visible Then
                                dtbRow.Item("TO") = gFrmプリント範囲.txt日付To.Text
                                dtbRow.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            End If
                            dtbTitle.Rows.Add(dtbRow)
                        End If

                    ' Items 4 and 5 copy the From/To texts of their range boxes unchanged; TOFLAG
                    ' from the item data decides whether the To part is printed.
                    Case 4
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ += 1
                            dtbRow = dtbTitle.NewRow
                            dtbRow.Item("POSY") = .gudt項目Data(i).mintPosY
                            dtbRow.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbRow.Item("FROM") = gFrmプリント範囲.txt大分類From.Text
                            dtbRow.Item("TO") = gFrmプリント範囲.txt大分類To.Text
                            dtbRow.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbRow)
                        End If

                    Case 5
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ += 1
                            dtbRow = dtbTitle.NewRow
                            dtbRow.Item("POSY") = .gudt項目Data(i).mintPosY
                            dtbRow.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbRow.Item("FROM") = gFrmプリント範囲.txt分類From.Text
                            dtbRow.Item("TO") = gFrmプリント範囲.txt分類To.Text
                            dtbRow.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbRow)
                        End If

                    Case 6 '部門
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ += 1
                            dtbRow = dtbTitle.NewRow
                            dtbRow.Item("POSY") = .gudt項目Data(i).mintPosY
                            dtbRow.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbRow.Item("FROM") = gFrmプリント範囲.txt部門From.Text
                            dtbRow.Item("TO") = gFrmプリント範囲.txt部門To.Text
                            dtbRow.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbRow)
                        End If
                        ' Besides the range row, department flag 10 or 11 adds a 自由選択 row with
                        ' TOFLAG 0.
                        If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                            intJ += 1
                            dtbRow = dtbTitle.NewRow
                            dtbRow.Item("POSY") = .gudt項目Data(i).mintPosY
                            dtbRow.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbRow.Item("FROM") = "自由選択"
                            dtbRow.Item("TO") = ""
                            dtbRow.Item("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtbRow)
                        End If

                    Case 7 '仕入先
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ += 1
                            dtbRow = dtbTitle.NewRow
                            dtbRow.Item("POSY") = .gudt項目Data(i).mintPosY
                            dtbRow.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbRow.Item("FROM") = gFrmプリント範囲.txt仕入先From.Text
                            dtbRow.Item("TO") = gFrmプリント範囲.txt仕入先To.Text
                            dtbRow.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbRow)
                        End If
                        If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                            intJ += 1
                            dtbRow = dtbTitle.NewRow
                            dtbRow.Item("POSY") = .gudt項目Data(i).mintPosY
                            dtbRow.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbRow.Item("FROM") = "自由選択"
                            dtbRow.Item("TO") = ""
                            dtbRow.Item("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtbRow)
                        End If

                    Case 8 'メーカー
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ += 1
                            dtbRow = dtbTitle.NewRow
                            dtbRow.Item("POSY") = .gudt項目Data(i).mintPosY
                            dtbRow.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbRow.Item("FROM") = gFrmプリント範囲.txtメーカーFrom.Text
                            dtbRow.Item("TO") = gFrmプリント範囲.txtメーカーTo.Text
                            dtbRow.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbRow)
                        End If
                        If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                            intJ += 1
                            dtbRow = dtbTitle.NewRow
                            dtbRow.Item("POSY") = .gudt項目Data(i).mintPosY
                            dtbRow.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbRow.Item("FROM") = "自由選択"
                            dtbRow.Item("TO") = ""
                            dtbRow.Item("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtbRow)
                        End If

                    Case 9
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ += 1
                            dtbRow = dtbTitle.NewRow
                            dtbRow.Item("POSY") = .gudt項目Data(i).mintPosY
                            dtbRow.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbRow.Item("FROM") = gFrmプリント範囲.txt商品From.Text
                            dtbRow.Item("TO") = gFrmプリント範囲.txt商品To.Text
                            dtbRow.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbRow)
                        End If

                    Case 10
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ += 1
                            dtbRow = dtbTitle.NewRow
                            dtbRow.Item("POSY") = .gudt項目Data(i).mintPosY
                            dtbRow.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbRow.Item("FROM") = gFrmプリント範囲.txt得意先From.Text
                            dtbRow.Item("TO") = gFrmプリント範囲.txt得意先To.Text
                            dtbRow.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbRow)
                        End If

                    Case 11
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ += 1
                            dtbRow = dtbTitle.NewRow
                            dtbRow.Item("POSY") = .gudt項目Data(i).mintPosY
                            dtbRow.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbRow.Item("FROM") = gFrmプリント範囲.txt担当者From.Text
                            dtbRow.Item("TO") = gFrmプリント範囲.txt担当者To.Text
                            dtbRow.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbRow)
                        End If
                    Case 12 'クラス
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ += 1
                            dtbRow = dtbTitle.NewRow
                            dtbRow.Item("POSY") = .gudt項目Data(i).mintPosY
                            dtbRow.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbRow.Item("FROM") = gFrmプリント範囲.txtクラスFrom.Text
                            dtbRow.Item("TO") = gFrmプリント範囲.txtクラスTo.Text
                            dtbRow.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbRow)
                        End If


                    Case 13
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ += 1
                            dtbRow = dtbTitle.NewRow
                            dtbRow.Item("POSY") = .gudt項目Data(i).mintPosY
                            dtbRow.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbRow.Item("FROM") = gFrmプリント範囲.txt委託From.Text
                            dtbRow.Item("TO") = gFrmプリント範囲.txt委託To.Text
                            dtbRow.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbRow)
                        End If


                    Case 14
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ += 1
                            dtbRow = dtbTitle.NewRow
                            dtbRow.Item("POSY") = .gudt項目Data(i).mintPosY
                            dtbRow.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbRow.Item("FROM") = gFrmプリント範囲.txtレポートFrom.Text
                            dtbRow.Item("TO") = gFrmプリント範囲.txtレポートTo.Text
                            dtbRow.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbRow)
                        End If

                    ' The register condition copies the From/To text of txtレジ with the item's own
                    ' TOFLAG.
                    Case 15 'レジ
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ += 1
                            dtbRow = dtbTitle.NewRow
                            dtbRow.Item("POSY") = .gudt項目Data(i).mintPosY
                            dtbRow.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbRow.Item("FROM") = gFrmプリント範囲.txtレジFrom.Text
                            dtbRow.Item("TO") = gFrmプリント範囲.txtレジTo.Text
                            dtbRow.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbRow)
                        End If
                    Case 16 '品番
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ += 1
                            dtbRow = dtbTitle.NewRow
                            dtbRow.Item("POSY") = .gudt項目Data(i).mintPosY
                            dtbRow.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbRow.Item("FROM") = gFrmプリント範囲.txt品番From.Text
                            dtbRow.Item("TO") = gFrmプリント範囲.txt品番to.Text
                            dtbRow.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbRow)
                        End If
                    Case 17 'カラー
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ += 1
                            dtbRow = dtbTitle.NewRow
                            dtbRow.Item("POSY") = .gudt項目Data(i).mintPosY
                            dtbRow.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbRow.Item("FROM") = gFrmプリント範囲.txtカラーFrom.Text
                            dtbRow.Item("TO") = gFrmプリント範囲.txtカラーTo.Text
                            dtbRow.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbRow)
                        End If

                    Case 18 'サイズ
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ += 1
                            dtbRow = dtbTitle.NewRow
                            dtbRow.Item("POSY") = .gudt項目Data(i).mintPosY
                            dtbRow.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbRow.Item("FROM") = gFrmプリント範囲.txtサイズFrom.Text
                            dtbRow.Item("TO") = gFrmプリント範囲.txtサイズTo.Text
                            dtbRow.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbRow)
                        End If
                    Case 19
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ += 1
                            dtbRow = dtbTitle.NewRow
                            dtbRow.Item("POSY") = .gudt項目Data(i).mintPosY
                            dtbRow.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbRow.Item("FROM") = gFrmプリント範囲.txt季節From.Text
                            dtbRow.Item("TO") = gFrmプリント範囲.txt季節To.Text
                            dtbRow.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbRow)
                        End If
                        ' Season has both a range form (flag 1) and a free-selection form (flag 10
                        ' or 11), the same as department, supplier and maker.
                        If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                            intJ += 1
                            dtbRow = dtbTitle.NewRow
                            dtbRow.Item("POSY") = .gudt項目Data(i).mintPosY
                            dtbRow.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbRow.Item("FROM") = "自由選択"
                            dtbRow.Item("TO") = ""
                            dtbRow.Item("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtbRow)
                        End If
                    ' Items 20 to 23 are four separate date ranges, each with its own From/To
                    ' boxes, and each is included only when its flag is 1.
                    Case 20 '年月日
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ += 1
                            dtbRow = dtbTitle.NewRow
                            dtbRow.Item("POSY") = .gudt項目Data(i).mintPosY
                            dtbRow.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbRow.Item("FROM") = gFrmプリント範囲.txt年月日From.Text
                            dtbRow.Item("TO") = gFrmプリント範囲.txt年月日To.Text
                            dtbRow.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(dtbRow)
                        End If

                    Case 21 '年月日２
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ += 1
                            dtbRow = dtbTitle.NewRow
                            dtbRow.Item("POSY") = .gudt項目Data(i).mintPosY
                            dtbRow.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbRow.Item("FROM") = gFrmプリント範囲.txt年月日２From.Text
                            dtbRow.Item("TO") = gFrmプリント範囲.txt年月日２To.Text
                            dtbRow.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbRow)
                        End If

                    Case 22 '年月日３
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ += 1
                            dtbRow = dtbTitle.NewRow
                            dtbRow.Item("POSY") = .gudt項目Data(i).mintPosY
                            dtbRow.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbRow.Item("FROM") = gFrmプリント範囲.txt年月日３From.Text
                            dtbRow.Item("TO") = gFrmプリント範囲.txt年月日３To.Text
                            dtbRow.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbRow)
                        End If

                    Case 23 '年月日４
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ += 1
                            dtbRow = dtbTitle.NewRow
                            dtbRow.Item("POSY") = .gudt項目Data(i).mintPosY
                            dtbRow.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbRow.Item("FROM") = gFrmプリント範囲.txt年月日４From.Text
                            dtbRow.Item("TO") = gFrmプリント範囲.txt年月日４To.Text
                            dtbRow.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbRow)
                        End If

                End Select
            End With
        Next
    End Sub
    ''' <summary>
    ''' Places the sorted condition rows into the ten label slots by position: row 0 fills lbl1 with
    ''' its From and optional To, row 1 fills lbl2, and so on. intmax is the index of the last row,
    ''' so -1 makes the loop run zero times.
    ''' </summary>
    Private Sub Sub検索条件設定(ByVal dtbTitle As DataTable, ByVal intmax As Integer)

        Dim dtbRow As DataRow
        Dim intI As Integer

        ' The loop runs to intmax inclusive. Rows past index 9 fall through the Select with no
        ' slot, so at most ten conditions appear.
        For intI = 0 To intmax


            ' Rows are read by index from the sorted table, which holds exactly intmax + 1 rows.
            dtbRow = dtbTitle.Rows.Item(intI)
            Select Case intI
                ' Each slot shows its name and From text. The separator (Kara) and the To text
                ' appear only when TOFLAG is 1, so a single-value condition prints just its name
                ' and value.
                Case 0
                    ' TOFLAG has the default 0 when the To part was skipped, so CInt here sees 0
                    ' and leaves Kara and To unchanged for that slot.
                    If CInt(dtbRow.Item("TOFLAG")) = 1 Then
                        Me.lbl1Kara.Visible = True
                        Me.lbl1To.Visible = True
                        lbl1To.Text = CStr(dtbRow.Item("TO"))
                    End If
                    Me.lbl1.Visible = True
                    Me.lbl1From.Visible = True
                    lbl1.Text = CStr(dtbRow.Item("NAME"))
                    lbl1From.Text = CStr(dtbRow.Item("FROM"))
                Case 1
                    If CInt(dtbRow.Item("TOFLAG")) = 1 Then
                        Me.lbl2Kara.Visible = True
                        Me.lbl2To.Visible = True
                        lbl2To.Text = CStr(dtbRow.Item("TO"))
                    End If
                    Me.lbl2.Visible = True
                    Me.lbl2From.Visible = True
                    lbl2.Text = CStr(dtbRow.Item("NAME"))
                    lbl2From.Text = CStr(dtbRow.Item("FROM"))
                Case 2
                    If CInt(dtbRow.Item("TOFLAG")) = 1 Then
                        Me.lbl3Kara.Visible = True
                        Me.lbl3To.Visible = True
                        lbl3To.Text = CStr(dtbRow.Item("TO"))
                    End If
                    Me.lbl3.Visible = True
                    Me.lbl3From.Visible = True
                    lbl3.Text = CStr(dtbRow.Item("NAME"))
                    lbl3From.Text = CStr(dtbRow.Item("FROM"))
                Case 3
                    If CInt(dtbRow.Item("TOFLAG")) = 1 Then
                        Me.lbl4Kara.Visible = True
                        Me.lbl4To.Visible = True
                        lbl4To.Text = CStr(dtbRow.Item("TO"))
                    End If
                    Me.lbl4.Visible = True
                    Me.lbl4From.Visible = True
                    lbl4.Text = CStr(dtbRow.Item("NAME"))
                    lbl4From.Text = CStr(dtbRow.Item("FROM"))
                Case 4
                    If CInt(dtbRow.Item("TOFLAG")) = 1 Then
                        Me.lbl5Kara.Visible = True
                        Me.lbl5To.Visible = True
                        lbl5To.Text = CStr(dtbRow.Item("TO"))
                    End If
                    Me.lbl5.Visible = True
                    Me.lbl5From.Visible = True
                    lbl5.Text = CStr(dtbRow.Item("NAME"))
                    lbl5From.Text = CStr(dtbRow.Item("FROM"))
                Case 5
                    If CInt(dtbRow.Item("TOFLAG")) = 1 Then
                        Me.lbl6Kara.Visible = True
                        Me.lbl6To.Visible = True
                        lbl6To.Text = CStr(dtbRow.Item("TO"))
                    End If
                    Me.lbl6.Visible = True
                    Me.lbl6From.Visible = True
                    lbl6.Text = CStr(dtbRow.Item("NAME"))
                    lbl6From.Text = CStr(dtbRow.Item("FROM"))
                Case 6
                    If CInt(dtbRow.Item("TOFLAG")) = 1 Then
                        Me.lbl7Kara.Visible = True
                        Me.lbl7To.Visible = True
                        lbl7To.Text = CStr(dtbRow.Item("TO"))
                    End If
                    Me.lbl7.Visible = True
                    Me.lbl7From.Visible = True
                    lbl7.Text = CStr(dtbRow.Item("NAME"))
                    lbl7From.Text = CStr(dtbRow.Item("FROM"))
                Case 7
                    If CInt(dtbRow.Item("TOFLAG")) = 1 Then
                        Me.lbl8Kara.Visible = True
                        Me.lbl8To.Visible = True
                        lbl8To.Text = CStr(dtbRow.Item("TO"))
                    End If
                    Me.lbl8.Visible = True
                    Me.lbl8From.Visible = True
                    lbl8.Text = CStr(dtbRow.Item("NAME"))
                    lbl8From.Text = CStr(dtbRow.Item("FROM"))
                Case 8
                    If CInt(dtbRow.Item("TOFLAG")) = 1 Then
                        Me.lbl9Kara.Visible = True
                        Me.lbl9To.Visible = True
                        lbl9To.Text = CStr(dtbRow.Item("TO"))
                    End If
                    Me.lbl9.Visible = True
                    Me.lbl9From.Visible = True
                    lbl9.Text = CStr(dtbRow.Item("NAME"))
                    lbl9From.Text = CStr(dtbRow.Item("FROM"))
                ' Slot 10 is the last label group. A tenth condition row in sorted order lands
                ' here, and any further rows are not printed.
                Case 9
                    If CInt(dtbRow.Item("TOFLAG")) = 1 Then
                        Me.lbl10Kara.Visible = True
                        Me.lbl10To.Visible = True
                        lbl10To.Text = CStr(dtbRow.Item("TO"))
                    End If
                    Me.lbl10.Visible = True
                    Me.lbl10From.Visible = True
                    lbl10.Text = CStr(dtbRow.Item("NAME"))
                    lbl10From.Text = CStr(dtbRow.Item("FROM"))
            End Select

        Next

    End Sub

End Class
