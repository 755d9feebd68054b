' Produces a sales list of time zones by weekday for each store. Load reads a screen definition
' from an XML file into global item, checkbox, radio and header arrays, and Shown copies those
' arrays into the shared print-range form and opens it modally. When a function key raises
' Frmプリント範囲_Out, the chosen period becomes date bounds and gFrm集計明細 fetches detail rows. Each row
' is added into gdtbMain by store and time zone, with seven day columns, and into gdtbTenpoTotal
' by store. The sorted gdtbMain then feeds mFrmRptPrint or a CSV file.
Imports NnsTextBox.NnsTextBox.Format
Imports MT2116.ModMT2116_Main
Imports clsCommDB.clsCommDB

Public Class mFrmMT2116
    ''' <summary>
    ''' True only when Load opened the connection itself through pfcDBOpen. When an already open
    ''' mcnnMate is reused it stays False, so FormClosed closes only a connection this form owns.
    ''' </summary>
    Private mblnDBOpen As Boolean
    ''' <summary>
    ''' Relative path appended to gstrAPL_PATH in subXml_画面定義_Read, so the leading backslash is
    ''' needed. Shown also hands it to the print-range form.
    ''' </summary>
    Dim mstr画面定義_File As String = "\INI\MT2116_時間帯曜日売上一覧表.xml"
    Dim mstrXml画面定義_File As String
    ''' <summary>
    ''' Shift_JIS is used both to read the screen definition and to write the default file, so the
    ''' file must be kept in that encoding for its Japanese labels to read back as written.
    ''' </summary>
    Dim Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' Holds the raw comma-separated strings of the screen definition. subXml_to_項目Data splits each
    ''' string into the global item, checkbox, radio and header arrays.
    ''' </summary>
    Public mXml画面定義 As XmlData = New XmlData
    ''' <summary>
    ''' One serializer instance serves both the read in subXml_画面定義_Read and the default write in
    ''' subXML_NoFile.
    ''' </summary>
    Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(XmlData))

    ''' <summary>
    ''' Row count left by the last subプリント実行処理 run. The function-key handler produces output only
    ''' when it is above zero.
    ''' </summary>
    Dim mdecRec_Cnt As Decimal = 0
    Dim mdecRec_Cnt_M As Decimal = 0
    Dim mdecRec_Cnt_T As Decimal = 0

    Dim mTxtBox As NnsTextBox.NnsTextBox
    Dim mintTag As Integer
    Dim mstrCommand As String
    ''' <summary>
    ''' Loop variable of fncCSV_Write_Item, kept at class level, holding the gdtbMain row being
    ''' written.
    ''' </summary>
    Dim mRow As DataRow
    ''' <summary>
    ''' CSV line being built for the current gdtbMain row in fncCSV_Write_Item.
    ''' </summary>
    Dim mstrData As String

    ''' <summary>
    ''' Copies the operator number, operator level and last CSV path back into Xml初期設定 before
    ''' psb共通終了 runs. That call therefore sees values changed in this session, such as a folder
    ''' remembered after a complete CSV write. The operator number is padded to five digits, so 42
    ''' becomes "00042". The shared connection is closed only when mblnDBOpen shows that Load opened
    ''' it. The global helper objects and forms are then released.
    ''' </summary>
    Private Sub mFrmMT2116_FormClosed(ByVal sender As Object, _
                 ByVal e As System.Windows.Forms.FormClosedEventArgs) _
                 Handles Me.FormClosed

        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast
        gobjCommDB.psb共通終了()

        If mblnDBOpen Then
            gobjCommDB.mcnnMate.Close()
        End If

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
        gobjSname = Nothing
        gobjEigyo = Nothing
        gFrmMs_Get = Nothing
        gFrm集計明細 = Nothing
        gFrmプリント範囲 = Nothing
    End Sub

    ''' <summary>
    ''' Runs start-up in a fixed order: common start, database connection, wiring the connection and
    ''' gobjCommDB into every helper, start time and INI values, screen definition, system record,
    ''' and finally the three DataTables. A failure in the common start or the database open shows a
    ''' message and ends the program at once. The CInt, CLng and CBool conversions of INI values
    ''' throw on non-numeric text, so each of those INI entries must hold a number.
    ''' </summary>
    Private Sub mFrmMT2116_Load(ByVal sender As Object, _
                 ByVal e As System.EventArgs) _
                 Handles Me.Load

        gstrVER = "Ver " & Me.ProductVersion
        gstrAPL_PATH = Application.StartupPath
        gobjCommDB.mstrPATH = gstrAPL_PATH

        If Not gobjCommDB.pfc共通開始(Nothing) Then
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
            Exit Sub
        End If

        ' If mcnnMate is closed, a new connection is opened, stored back in mcnnMate, and this
        ' form becomes its owner. If it is already open, gobjCommDB uses it and mblnDBOpen stays
        ' False, so FormClosed leaves it open.
        If mcnnMate.State = ConnectionState.Closed Then
            If Not gobjCommDB.pfcDBOpen() Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
                Exit Sub
            End If
            mcnnMate = gobjCommDB.mcnnMate
            mblnDBOpen = True
        Else
            gobjCommDB.mcnnMate = mcnnMate
            mblnDBOpen = False
        End If

        ' Every helper object and sub-form works on the same connection. A helper added later must
        ' receive it here, before any of them runs a query.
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
        gobjSname.mcnnMate = gobjCommDB.mcnnMate
        gobjEigyo.mcnnMate = gobjCommDB.mcnnMate
        gobjRegmf.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate
        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate
        gFrm集計明細.gcnnMate = gobjCommDB.mcnnMate
        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate

        ' The same gobjCommDB instance is shared too, so message lookups and settings reached
        ' through the helpers all come from one object.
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
        gobjSname.mobjcommDB = gobjCommDB
        gobjEigyo.mobjcommDB = gobjCommDB
        gFrmプリント範囲.gobjCommDB = gobjCommDB

        ' pfcGetSysdate fills mintSYSDATE and mintSYSDATE_Time, which are copied here as the
        ' program's start date and time.
        gobjCommDB.pfcGetSysdate()
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        gintIni会社 = CInt(gobjCommDB.Xml初期設定.Xml会社)
        gintIni店舗 = CInt(gobjCommDB.Xml初期設定.Xml店舗)
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gintIni端末 = CInt(gobjCommDB.Xml初期設定.Xml端末)
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = CLng(gobjCommDB.Xml初期設定.Xml担当者)
        gintInt複数起動 = CInt(gobjCommDB.Xml初期設定.Xml複数起動)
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

        ' The command line must be read before subXml_画面定義_Read. At its end, subXml_to_項目Data
        ' splits mstrCommand into gudtCommandData, and subCommand_処理 later uses the first field to
        ' preselect the period.
        mstrCommand = Command()

        subXml_画面定義_Read()

        ' The system record is cleared and keyed by company before fncシステム_get. Its mintHAJIME and
        ' mintSIME values, kept as gint期首 and gint締日, are later handed to gobj日付管理 in subプリント実行処理.
        gobjSystm.subシステム_Clear_All()
        gobjSystm.mudtSYSTM(0).mintKAISYA = gintIni会社
        gobjSystm.fncシステム_get()
        gint期首 = gobjSystm.mudtSYSTM(0).mintHAJIME
        gint締日 = gobjSystm.mudtSYSTM(0).mintSIME

        ' The table layouts are built only once, here. Later runs just clear rows, because adding
        ' a column whose name already exists throws in a DataTable.
        subMainDataTable_Set()
        subTenpoTotalDataTable_Set()
        subGetSnameNM()
    End Sub

    ''' <summary>
    ''' Raised by the print-range form once it is visible. When the processing store is fixed,
    ''' meaning not 99999, the store record's ToTxtFlag is cleared and the text of the year-month
    ''' From box is selected.
    ''' </summary>
    Private Sub gFrmプリント範囲_ShownGo()
        If gintIni処理店舗 <> 99999 Then
            gFrmプリント範囲.gudt項目Data(1).mintToTxtFlag = 0
            gFrmプリント範囲.txt年月From.SelectAll()
        End If
    End Sub

    ''' <summary>
    ''' Copies the definition arrays and header texts into the print-range form, sets its function
    ''' keys and default check states, preselects the period from the command line, and then shows
    ''' the form modally. All report work happens in gFrmプリント範囲_Out while that dialog is open. This
    ''' form closes as soon as the dialog returns.
    ''' </summary>
    Private Sub FrmMT2116_Shown(ByVal sender As Object, _
                 ByVal e As System.EventArgs) _
                 Handles Me.Shown

        With gFrmプリント範囲
            ' Out carries the pressed function-key number and is the only route into the report
            ' processing. ShownGo runs once the dialog is on screen.
            AddHandler gFrmプリント範囲.Frmプリント範囲_Out, AddressOf gFrmプリント範囲_Out
            AddHandler gFrmプリント範囲.Frmプリント範囲_ShownGo, AddressOf gFrmプリント範囲_ShownGo

            gFrmプリント範囲.mstr画面定義_File = Me.mstr画面定義_File
            ReDim gFrmプリント範囲.gudtCommandData(gudtCommandData.Length)
            gFrmプリント範囲.gudtCommandData = gudtCommandData


            ReDim gFrmプリント範囲.gudtチェックボックス項目Data(gudtチェックボックス項目Data.Length)
            gFrmプリント範囲.gudtチェックボックス項目Data = gudtチェックボックス項目Data
            ReDim gFrmプリント範囲.gudtラジオボックス項目Data(gudtラジオボックス項目Data.Length)
            gFrmプリント範囲.gudtラジオボックス項目Data = gudtラジオボックス項目Data
            ReDim gFrmプリント範囲.gudt項目Data(gudt項目Data.Length)
            gFrmプリント範囲.gudt項目Data = gudt項目Data
            ' The title comes from field 17 (Memo1) of record 0 in the screen definition, with
            ' trailing spaces trimmed. It feeds the window caption, the header line, the CSV
            ' period line and the CSV and PDF file names.
            gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd()      '''' ﾀｲﾄﾙ

            ' Half-width and full-width spaces are removed for the caption only. The header slot
            ' below keeps gHeaderTitle as trimmed.
            .Text = gstrPGMID & Replace(Replace(gHeaderTitle, " ", ""), "　", "")
            With .CntHP
                .mcntHP_Init()
                .mcntHP_NAME(0) = gHeaderTitle
                .mcntHP_NAME(1) = gstrIni名称
                .mcntHP_NAME(2) = gstrVER
                .mcntHP_NAME(3) = "店舗番号:"
                ' Numbers use the format "####0", so store 12 shows as "12". Operator slot 8 is
                ' overwritten further down with the zero-padded form.
                .mcntHP_NAME(4) = Format(gintIni店舗, "####0")
                .mcntHP_NAME(5) = "端末番号:"
                .mcntHP_NAME(6) = Format(gintIni端末, "####0")
                .mcntHP_NAME(7) = "担当者:"
                .mcntHP_NAME(8) = Format(glngIni担当者, "####0")
                ' The printer name goes into header slot 11 only when the screen definition sets a
                ' non-blank Xmlプリンター.
                If Len(mXml画面定義.Xmlプリンター.Trim) > 0 Then
                    .mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
                End If

                .mcntHP_Disp()
            End With

            '---------------------- ﾌｧﾝｸｼｮﾝｷｰ設定 --------------------
            With .CntFP
                ' The key slots set up here are 1 (終了), 3 (中止), 5 (表示), 6 (即印字), 7 (ＰＤＦ) and 8
                ' (ＣＳＶ), plus slots 13 and 17 captioned "F1 " 担当者 and "F5 " 設定. Slots 3, 13 and 17
                ' start disabled in CntFP. gFrmプリント範囲_Out reacts to keys 1, 5, 6, 7, 8 and 17.
                .mcntFP_Init()
                .mcntFPintF_FUNC(0) = True
                .mcntFPintF_FUNC(1) = True
                .mcntFPstrL_NAME(1) = "F1"
                .mcntFPstrB_NAME(1) = "終了"
                .mcntFPcolBColor(1) = Color.LightCoral
                .mcntFPcolFColor(1) = Color.Black
                .mcntFPintF_FUNC(3) = False
                .mcntFPstrL_NAME(3) = "F3"
                .mcntFPstrB_NAME(3) = "中止"
                .mcntFPcolBColor(3) = Color.LightPink
                .mcntFPcolFColor(3) = Color.Red
                .mcntFPintF_FUNC(5) = True
                .mcntFPstrL_NAME(5) = "F5"
                .mcntFPstrB_NAME(5) = "表示"
                .mcntFPcolBColor(5) = gcolB表示
                .mcntFPcolFColor(5) = gcolF表示
                .mcntFPintF_FUNC(6) = True
                .mcntFPstrL_NAME(6) = "F6"
                .mcntFPstrB_NAME(6) = "即印字"
                .mcntFPcolBColor(6) = gcolB即印字
                .mcntFPcolFColor(6) = gcolF即印字
                .mcntFPintF_FUNC(7) = True
                .mcntFPstrL_NAME(7) = "F7"
                .mcntFPstrB_NAME(7) = "ＰＤＦ"
                .mcntFPcolBColor(7) = gcolBＰＤＦ
                .mcntFPcolFColor(7) = gcolFＰＤＦ
                .mcntFPintF_FUNC(8) = True
                .mcntFPstrL_NAME(8) = "F8"
                .mcntFPstrB_NAME(8) = "ＣＳＶ"
                .mcntFPcolBColor(8) = gcolBＣＳＶ
                .mcntFPcolFColor(8) = gcolFＣＳＶ
                .mcntFPintF_FUNC(13) = False
                .mcntFPstrL_NAME(13) = "F1 "
                .mcntFPstrB_NAME(13) = "担当者"
                .mcntFPcolBColor(13) = Color.LightGray
                .mcntFPcolFColor(13) = Color.Black

                .mcntFPintF_FUNC(17) = False
                .mcntFPstrL_NAME(17) = "F5 "
                .mcntFPstrB_NAME(17) = "設定"
                .mcntFPcolBColor(17) = Color.LightGray
                .mcntFPcolFColor(17) = Color.Black
            End With


            Dim i As Integer
            ' Copies the 24 enable flags from CntFP into the form's Fkey array, so mcntFPintF_FUNC
            ' must have at least 24 slots.
            For i = 1 To 24
                .Fkey(i) = .CntFP.mcntFPintF_FUNC(i)
            Next i

            .CntFP.cntsubFP_Disp(1)

            .mblnChk_Cancel = False
            With .CntHP
                ' Redisplays the header with the operator number zero-padded, so 42 becomes
                ' "00042" instead of the "42" set above.
                .mcntHP_NAME(8) = Format(glngIni担当者, "00000")
                .mcntHP_Disp()
            End With


            ' These keys are forced on in Fkey after the display call. Keys 3, 13 and 17, shown
            ' disabled in CntFP, are therefore still True by the time subFkey_Function runs.
            .Fkey(1) = True
            .Fkey(3) = True
            .Fkey(5) = True
            .Fkey(6) = True
            .Fkey(7) = True
            .Fkey(8) = True

            .Fkey(13) = True
            .Fkey(17) = True

            .subFkey_Function()
            '初期化
            If gintIni処理店舗 = 99999 Then
                ' With processing store 99999, both the individual-store box and the store-total
                ' box start ticked. Otherwise only the individual-store box starts ticked, so a
                ' fixed-store run adds no 99999 rows unless the user ticks the second box.
                .gudtチェックボックス項目Data(1).mblnchkNm1_Chk = True
                .gudtチェックボックス項目Data(1).mblnchkNm2_Chk = True
            Else
                .gudtチェックボックス項目Data(1).mblnchkNm1_Chk = True
                .gudtチェックボックス項目Data(1).mblnchkNm2_Chk = False
            End If

            ' Option 1 of radio group 1 starts checked. The period group, radio group 2, is set
            ' from the command line by subCommand_処理 just before the dialog opens.
            .gudtラジオボックス項目Data(1).mblnchkNm1_Chk = True
            Call subCommand_処理()
            .ShowDialog()
            Me.Enabled = True  ' Mono ignores Close on a disabled form.
            Me.Close()
        End With
    End Sub


    ''' <summary>
    ''' Preselects one of the six period options in radio group 2, but only when that group's flag
    ''' is 1. The first command-line field picks the option, so "3" checks option 3. A missing,
    ''' empty, non-numeric, zero or out-of-range value such as "9" checks option 6. An empty command
    ''' line still arrives as one empty field, because Split on an empty string returns a single
    ''' empty element, and "" compared with Nothing is True for VB strings.
    ''' </summary>
    Private Sub subCommand_処理()
        Dim objFrm As Frmプリント範囲.mFrmプリント範囲 = gFrmプリント範囲
        Dim i As Integer = 2
        If objFrm.gudtラジオボックス項目Data(i).mintFlag = 1 Then
            If gudtCommandData(1).mstrConnand = Nothing Then
                objFrm.gudtラジオボックス項目Data(i).mblnchkNm6_Chk = True

            ElseIf Not IsNumeric(gudtCommandData(1).mstrConnand) Then
                objFrm.gudtラジオボックス項目Data(i).mblnchkNm6_Chk = True


            ElseIf CInt(gudtCommandData(1).mstrConnand) = 0 Then
                objFrm.gudtラジオボックス項目Data(i).mblnchkNm6_Chk = True
            Else
                Select Case CInt(gudtCommandData(1).mstrConnand)
                    Case 1
                        objFrm.gudtラジオボックス項目Data(i).mblnchkNm1_Chk = True
                    Case 2
                        objFrm.gudtラジオボックス項目Data(i).mblnchkNm2_Chk = True
                    Case 3
                        objFrm.gudtラジオボックス項目Data(i).mblnchkNm3_Chk = True
                    Case 4
                        objFrm.gudtラジオボックス項目Data(i).mblnchkNm4_Chk = True
                    Case 5
                        objFrm.gudtラジオボックス項目Data(i).mblnchkNm5_Chk = True
                    Case 6
                        objFrm.gudtラジオボックス項目Data(i).mblnchkNm6_Chk = True
                    Case Else
                        objFrm.gudtラジオボックス項目Data(i).mblnchkNm6_Chk = True
                End Select
            End If
        End If
    End Sub


    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Builds gdtbSname with a composite key of MAIN and SUB, plus a name column and two value
    ''' columns, then has gobjSname fill it for the current company. fncCSV_Write_Item looks up
    ''' time-zone names here with MAIN 5 and SUB equal to the row's TZONE, so the key column order
    ''' must stay MAIN, SUB.
    ''' </summary>
    Private Sub subGetSnameNM()

        Dim PrimaryKeys(1) As DataColumn

        Dim strSQL As String = ""

        PrimaryKeys(0) = gdtbSname.Columns.Add("MAIN", GetType(Integer))
        PrimaryKeys(1) = gdtbSname.Columns.Add("SUB", GetType(Long))

        gdtbSname.PrimaryKey = PrimaryKeys
        gdtbSname.Columns.Add("NM", GetType(String))
        gdtbSname.Columns.Add("VALUE1", GetType(Decimal))
        gdtbSname.Columns.Add("VALUE2", GetType(Decimal))

        With gobjSname
            .mintKaisya = gintIni会社
            .fncSQL_DataTable_Index_Get(gdtbSname)
        End With
    End Sub

    ''' <summary>
    ''' Reads the screen definition from the application folder. An existing file is deserialized
    ''' and converted inside one Try, so malformed XML and a field that fails CInt or CBool both
    ''' show message 90 and close the form. A missing file gets the built-in defaults written first,
    ''' which are then converted. Later runs read that written file, so changing the defaults in
    ''' subXML_NoFile does not affect an installation that already has the file.
    ''' </summary>
    Private Sub subXml_画面定義_Read()

        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File

        If IO.File.Exists(mstrXml画面定義_File) Then
            Dim objStreamReader As New System.IO.StreamReader(mstrXml画面定義_File, Shift_JIS)
            Try

                Me.mXml画面定義 = CType(serializer.Deserialize(objStreamReader), XmlData)
                objStreamReader.Close()
                subXml_to_項目Data()

            Catch ex As Exception
                With gobjCommDB
                    If .FncGET_MSG(90, 90) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With

                objStreamReader.Close()
                Me.Close()

            End Try
        Else
            subXML_NoFile()
            subXml_to_項目Data()
        End If

    End Sub
    ''' <summary>
    ''' Fills mXml画面定義 with the built-in layout and saves it. Each item string follows the column
    ''' order named in Xml名称: Name, Flag, Key, PosX, PosY, Inde, Tabs, Home, Order, Note,
    ''' NoteContents, ToTxtFlag, InitFrom, InitTo, NnsMaxByte, CopyFlag, Memo1, Meno2. A leading
    ''' Dummy field comes first and the converters skip it. The trailing comma keeps each string
    ''' long enough for the fixed indexes the converters read.
    ''' </summary>
    Private Sub subXML_NoFile()

        With Me.mXml画面定義
            .Xml名称 = "Dummy,Name           ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"
            .Xmlタイトル = "Dummy,           ,0001,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,時間帯別曜日売上一覧表                                    ,                  ,"

            .Xml店舗 = "Dummy,店舗コード*:   ,0001,003,0270,0104,0001,0001,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"
            .Xml年月 = "Dummy,基準年月*:     ,0001,000,0270,0154,0002,0001,0900,00000,0002,年月                  ,000000001,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                   ,                  ,"
            .Xml日付 = "Dummy,基準日付*:     ,0001,001,0270,0182,0003,0001,0900,00000,0002,日付                  ,000000000,0000000000000,0000099999999,0000000010,00000000,日付を設定してください。                                   ,                  ,"
            .Xml大分類 = "Dummy,大分類*:     ,0000,004,0270,0212,0000,0000,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"
            .Xml分類 = "Dummy,分類*:         ,0000,005,0270,0262,0000,0000,0006,00000,0000,分類                  ,000000001,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"
            .Xml部門 = "Dummy,アイテム*:     ,0001,006,0270,0212,0004,0001,0005,00001,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                     ,                  ,"
            .Xml仕入先 = "Dummy,仕入先*:     ,0000,007,0270,0366,0000,0000,0008,00001,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９               ,                  ,"
            .Xmlメーカー = "Dummy,メーカー*: ,0000,008,0270,0442,0000,0000,0009,00001,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001,メーカーを設定してください。　０－９９９９９９９９９       ,                  ,"
            .Xml商品 = "Dummy,商品*:         ,0000,010,0270,0412,0000,0000,0101,00001,0000,商品　　              ,000000001,0000000000000,9999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"
            .Xml得意先 = "Dummy,得意先*:     ,0000,012,0270,0554,0000,0000,0022,00001,0000,得意先　              ,000000001,0000000000000,9999999999999,0000000013,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"
            .Xml担当者 = "Dummy,担当者*:   　,0000,011,0270,0234,0000,0000,0014,00001,0000,担当者　　            ,000000001,0000000000000,0000000099999,0000000005,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"
            .Xmlクラス = "Dummy,クラス*:   　,0000,009,0270,0362,0000,0000,0023,00001,0000,クラス　　            ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"
            .Xml委託 = "Dummy,委託   :     　,0000,019,0270,0554,0000,0000,0999,00001,0000,委託　　　            ,000000001,0000000000000,0000000000009,0000000001,00000001,委託を設定してください。　０－９  　　               　　　,                  ,"
            .Xmlレポート = "Dummy,レポート : ,0000,015,0270,0462,0000,0000,0999,00001,0000,レポート　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レポート番号を設定してください。　０－９９９９  　　       ,                  ,"
            .Xmlレジ = "Dummy,レジ番号 :     ,0000,020,0270,0480,0000,0000,0999,00001,0000,レジ番号　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レジ番号を設定してください。　０－９９９９  　　      　　 ,                  ,"

            ' Checkbox and radio strings use a different layout: flag, group name, X, Y, width,
            ' height, then six groups of flag, X, Y and label, ending at field 30. For example,
            ' Xmlチェック1 places option 1, 個別店舗, at 152,018 and option 2, 店舗合計, at 388,018.
            .Xmlチェック1 = "Dummy,1,プリント店舗,270,520,590,050,1,152,018,個別店舗,1,388,018,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,"
            .Xmlチェック2 = "Dummy,0,プリント店舗,192,400,590,062,1,152,024,個別店舗,1,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,"
            .Xmlラジオ1 = "　Dummy,0,プリント明細,270,540,650,047,1,152,020,店舗別  ,1,270,019,分類別  ,1,388,020,部門別  ,1,506,020,商品別  ,0,588,024,box5    ,0,588,024,box6    ,"
            .Xmlラジオ2 = "　Dummy,1,期間指定    ,030,114,220,300,0,060,040,日 次   ,1,060,080,週      ,1,060,120,月　次  ,1,060,160,４半期  ,1,060,200,年　次  ,1,060,240,期間指定,"

            ' Header A names the fixed leading CSV columns, header B the seven weekday titles
            ' starting from 日曜日, and header C the three columns written per day.
            ' fncCSV_Write_Title indexes B by Weekday number, so B's slot 1 must remain the Sunday
            ' title.
            .Xml帳票ヘッダーA = "Dummy,店舗,店舗名称,時間帯,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
            .Xml帳票ヘッダーB = "Dummy,日曜日,月曜日,火曜日,水曜日,木曜日,金曜日,土曜日,,,,,,,,,,,,,,,,,,,,,,,,,"
            .Xml帳票ヘッダーC = "Dummy,点数,金額,比,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
            .Xml帳票ヘッダーD = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"

            .Xmlプリンター = ""
        End With

        ' The INI folder must already exist, because StreamWriter does not create directories.
        ' False overwrites any existing file.
        Dim objStreamWriter As New System.IO.StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        serializer.Serialize(objStreamWriter, mXml画面定義)
        objStreamWriter.Close()


    End Sub
    ''' <summary>
    ''' Splits each definition string on commas and stores it at a fixed index of gudt項目Data.
    ''' Records 0 to 15 are, in order: title, store, year-month, date, 大分類, 分類, 部門, 仕入先, メーカー, 商品,
    ''' 得意先, 担当者, クラス, 委託, レポート, レジ. gFrmプリント範囲_ShownGo and sub集計明細_共通項目作成 address records by these
    ''' indexes, so inserting a record shifts the meaning of every later one.
    ''' </summary>
    Private Sub subXml_to_項目Data()
        '------------------タイトル-----------------
        gudt項目Data(0).mintHome = 14 '→gstrPGMID
        Dim pstrData() As String = Split(mXml画面定義.Xmlタイトル, ",")
        sub各項目定義変換処理(pstrData, 0)

        '------------------店舗-----------------
        pstrData = Split(mXml画面定義.Xml店舗, ",")
        sub各項目定義変換処理(pstrData, 1)

        '------------------年月-----------------
        pstrData = Split(mXml画面定義.Xml年月, ",")
        sub各項目定義変換処理(pstrData, 2)

        '------------------日付-----------------
        pstrData = Split(mXml画面定義.Xml日付, ",")
        sub各項目定義変換処理(pstrData, 3)

        '------------------大分類-----------------
        pstrData = Split(mXml画面定義.Xml大分類, ",")
        sub各項目定義変換処理(pstrData, 4)

        '------------------分類-----------------
        pstrData = Split(mXml画面定義.Xml分類, ",")
        sub各項目定義変換処理(pstrData, 5)

        '------------------部門-----------------
        pstrData = Split(mXml画面定義.Xml部門, ",")
        sub各項目定義変換処理(pstrData, 6)

        '------------------仕入先-----------------
        pstrData = Split(mXml画面定義.Xml仕入先, ",")
        sub各項目定義変換処理(pstrData, 7)

        '------------------メーカー-----------------
        pstrData = Split(mXml画面定義.Xmlメーカー, ",")
        sub各項目定義変換処理(pstrData, 8)

        '------------------商品-----------------
        pstrData = Split(mXml画面定義.Xml商品, ",")
        sub各項目定義変換処理(pstrData, 9)

        '------------------得意先-----------------
        pstrData = Split(mXml画面定義.Xml得意先, ",")
        sub各項目定義変換処理(pstrData, 10)

        '------------------担当者-----------------
        pstrData = Split(mXml画面定義.Xml担当者, ",")
        sub各項目定義変換処理(pstrData, 11)

        '------------------クラス-----------------
        pstrData = Split(mXml画面定義.Xmlクラス, ",")
        sub各項目定義変換処理(pstrData, 12)

        '------------------委託-----------------
        pstrData = Split(mXml画面定義.Xml委託, ",")
        sub各項目定義変換処理(pstrData, 13)

        '------------------レポート-----------------
        pstrData = Split(mXml画面定義.Xmlレポート, ",")
        sub各項目定義変換処理(pstrData, 14)

        '------------------レジ-----------------
        pstrData = Split(mXml画面定義.Xmlレジ, ",")
        sub各項目定義変換処理(pstrData, 15)

        '------------------チェックボックス-----------------
        pstrData = Split(mXml画面定義.Xmlチェック1, ",")
        ' Checkbox groups 1 and 2, and later radio groups 1 and 2, go into slots 1 and 2 of their
        ' arrays. Slot 0 is not filled here.
        subチェックボックス定義変換処理(pstrData, 1)


        pstrData = Split(mXml画面定義.Xmlチェック2, ",")
        subチェックボックス定義変換処理(pstrData, 2)

        '------------------ラジオボックス-----------------
        pstrData = Split(mXml画面定義.Xmlラジオ1, ",")
        subラジオボックス定義変換処理(pstrData, 1)

        pstrData = Split(mXml画面定義.Xmlラジオ2, ",")
        subラジオボックス定義変換処理(pstrData, 2)

        '------------------帳票ヘッダー-----------------
        pstrData = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        ' Header rows A to D fill slots 1 to 4 of gudt帳票ヘッダー項目Data. fncCSV_Write_Title reads slots
        ' 1, 2 and 3.
        sub帳票ヘッダー項目定義変換処理(pstrData, 1)

        pstrData = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        sub帳票ヘッダー項目定義変換処理(pstrData, 2)

        pstrData = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        sub帳票ヘッダー項目定義変換処理(pstrData, 3)

        pstrData = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        sub帳票ヘッダー項目定義変換処理(pstrData, 4)

        gstrPrinterNm = mXml画面定義.Xmlプリンター

        '------------------Ｃｏｍｍａｎｄ-----------------
        pstrData = Split(mstrCommand, ",")
        ' The command line is split last, using the mstrCommand value that Load read before
        ' calling here.
        subＣｏｍｍａｎｄ項目定義変換処理(pstrData)


    End Sub

    ''' <summary>
    ''' Copies at most the first five command-line fields into gudtCommandData slots 1 to 5. Extra
    ''' fields are ignored. Slots beyond the number of fields supplied are not assigned here.
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)
        Dim i As Integer = 0

        For i = 0 To strData.GetUpperBound(0)
            Select Case i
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

        Next i
    End Sub
    ''' <summary>
    ''' Copies fields 1 to 30 of a header string into the thirty name slots, skipping field 0. A
    ''' string with fewer than 31 fields raises an index error.
    ''' </summary>
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        With gudt帳票ヘッダー項目Data(intI)
            .mstrHeaderNm1 = strData(1)
            .mstrHeaderNm2 = strData(2)
            .mstrHeaderNm3 = strData(3)
            .mstrHeaderNm4 = strData(4)
            .mstrHeaderNm5 = strData(5)

            .mstrHeaderNm6 = strData(6)
            .mstrHeaderNm7 = strData(7)
            .mstrHeaderNm8 = strData(8)
            .mstrHeaderNm9 = strData(9)
            .mstrHeaderNm10 = strData(10)

            .mstrHeaderNm11 = strData(11)
            .mstrHeaderNm12 = strData(12)
            .mstrHeaderNm13 = strData(13)
            .mstrHeaderNm14 = strData(14)
            .mstrHeaderNm15 = strData(15)

            .mstrHeaderNm16 = strData(16)
            .mstrHeaderNm17 = strData(17)
            .mstrHeaderNm18 = strData(18)
            .mstrHeaderNm19 = strData(19)
            .mstrHeaderNm20 = strData(20)

            .mstrHeaderNm21 = strData(21)
            .mstrHeaderNm22 = strData(22)
            .mstrHeaderNm23 = strData(23)
            .mstrHeaderNm24 = strData(24)
            .mstrHeaderNm25 = strData(25)

            .mstrHeaderNm26 = strData(26)
            .mstrHeaderNm27 = strData(27)
            .mstrHeaderNm28 = strData(28)
            .mstrHeaderNm29 = strData(29)
            .mstrHeaderNm30 = strData(30)

        End With
    End Sub
    ''' <summary>
    ''' Converts a checkbox-group string. Numbers go through CInt and the per-option flags through
    ''' CBool, so "1" becomes True and "0" becomes False. Non-numeric text in any numeric position
    ''' throws.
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
    ''' <summary>
    ''' Uses the same field layout as the checkbox converter but writes into gudtラジオボックス項目Data. The
    ''' full-width space before Dummy in the radio defaults does no harm, because field 0 is never
    ''' read.
    ''' </summary>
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
    ''' Maps fields 1 to 18 of an item string onto one gudt項目Data record. Zero-padded numbers such
    ''' as "0000000099999" convert to 99999. Text fields keep their padding, which is why the title
    ''' is trimmed before use.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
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

    ''' <summary>
    ''' Shows the saving message, prepares the save-dialog settings on gobjCommDB and runs
    ''' pfcCSV_Write_Main, whose status decides what follows. Status 0 writes the period line, the
    ''' column titles and one line per gdtbMain row; any other status only shows a message. The
    ''' dialog starts in the last used folder only when gintIniCSV_WRITE_Last is 1. After a complete
    ''' write, the chosen path is kept in gstrIniCSV_WRITE_PATHLast, which FormClosed copies back
    ''' into the settings.
    ''' </summary>
    Private Sub subＣＳＶ書出処理()

        Dim intStatus As Integer

        With gobjCommDB
            If .FncGET_MSG(26, 26) = True Then                  ' データーを保存中

                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1

            End If
        End With

        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If

        ' The file name is the title with half-width and full-width spaces removed, then "_", the
        ' program ID and ".csv".
        gobjCommDB.mstrCSV_Write_Name = _
                Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"

        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"


        gobjCommDB.pfcCSV_Write_Main()

        intStatus = gobjCommDB.mintCSV_Write_Status


        Select Case intStatus
            Case 0
                If fncCSV_Write_Head() = True Then

                    If fncCSV_Write_Item() = True Then


                        'データーを保存しました。
                        With gobjCommDB
                            If .FncGET_MSG(27, 27) = True Then

                                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1

                            End If
                        End With

                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

                        gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path

                    End If
                End If

            Case 1
                'キャンセルされました。
                With gobjCommDB
                    If .FncGET_MSG(21, 21) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With

                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            Case 2
                'ファイル名が入力されていません。
                With gobjCommDB
                    If .FncGET_MSG(22, 22) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            Case Else
                'エラーです。
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With

                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        End Select

    End Sub

    ''' <summary>
    ''' Writes the first CSV line: the title without spaces, the period in parentheses chosen from
    ''' gintRbnFlag2 ((日次) for 1 through (期間) for 6), and the program ID. When gintRbnFlag2 is 0 the
    ''' line is empty. This call passes False to pfcCSV_Write_Item, while the title and data lines
    ''' pass True. It returns True only when this line and fncCSV_Write_Title both succeed.
    ''' </summary>
    Private Function fncCSV_Write_Head() As Boolean

        Dim strData As String = ""


        Select Case gintRbnFlag2
            Case 1
                strData = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(日次)(" & gstrPGMID & ")" & vbCrLf
            Case 2
                strData = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(週)(" & gstrPGMID & ")" & vbCrLf
            Case 3
                strData = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(月次)(" & gstrPGMID & ")" & vbCrLf
            Case 4
                strData = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(4半期)(" & gstrPGMID & ")" & vbCrLf
            Case 5
                strData = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(年次)(" & gstrPGMID & ")" & vbCrLf
            Case 6
                strData = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(期間)(" & gstrPGMID & ")" & vbCrLf

        End Select

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strData) Then

            If fncCSV_Write_Title() Then
                fncCSV_Write_Head = True
            Else
                fncCSV_Write_Head = False
            End If
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With

            fncCSV_Write_Head = False
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Builds the column-title line. It starts with the three names from header A. Then, for each
    ''' of the seven display columns, it joins the weekday name from header B with "_" to each of
    ''' header C's three names. strTitle is indexed by Weekday number, so gintWeek(k) supplies the
    ''' right name for column k. With gintIni週開始曜日 2, column 1 gives 月曜日_点数, 月曜日_金額 and 月曜日_比, and
    ''' column 7 gives 日曜日. SubWeek_Set must have run first.
    ''' </summary>
    Private Function fncCSV_Write_Title() As Boolean
        Dim strTitle(7) As String
        Dim intI As Integer = 2
        Dim strData As String

        strTitle(1) = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm1
        strTitle(2) = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2
        strTitle(3) = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm3
        strTitle(4) = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm4
        strTitle(5) = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm5
        strTitle(6) = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm6
        strTitle(7) = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm7

        strData = ""
        strData = strData & gudt帳票ヘッダー項目Data(1).mstrHeaderNm1 & ","
        strData = strData & gudt帳票ヘッダー項目Data(1).mstrHeaderNm2 & ","
        strData = strData & gudt帳票ヘッダー項目Data(1).mstrHeaderNm3 & ","

        strData = strData & strTitle(gintWeek(1)) & "_" _
                             & gudt帳票ヘッダー項目Data(3).mstrHeaderNm1 & ","
        strData = strData & strTitle(gintWeek(1)) & "_" _
                             & gudt帳票ヘッダー項目Data(3).mstrHeaderNm2 & ","

        strData = strData & strTitle(gintWeek(1)) & "_" _
                     & gudt帳票ヘッダー項目Data(3).mstrHeaderNm3 & ","

        strData = strData & strTitle(gintWeek(2)) & "_" _
                     & gudt帳票ヘッダー項目Data(3).mstrHeaderNm1 & ","
        strData = strData & strTitle(gintWeek(2)) & "_" _
                     & gudt帳票ヘッダー項目Data(3).mstrHeaderNm2 & ","

        strData = strData & strTitle(gintWeek(2)) & "_" _
                     & gudt帳票ヘッダー項目Data(3).mstrHeaderNm3 & ","

        strData = strData & strTitle(gintWeek(3)) & "_" _
                     & gudt帳票ヘッダー項目Data(3).mstrHeaderNm1 & ","
        strData = strData & strTitle(gintWeek(3)) & "_" _
                     & gudt帳票ヘッダー項目Data(3).mstrHeaderNm2 & ","

        strData = strData & strTitle(gintWeek(3)) & "_" _
                     & gudt帳票ヘッダー項目Data(3).mstrHeaderNm3 & ","

        strData = strData & strTitle(gintWeek(4)) & "_" _
                     & gudt帳票ヘッダー項目Data(3).mstrHeaderNm1 & ","
        strData = strData & strTitle(gintWeek(4)) & "_" _
                     & gudt帳票ヘッダー項目Data(3).mstrHeaderNm2 & ","

        strData = strData & strTitle(gintWeek(4)) & "_" _
                     & gudt帳票ヘッダー項目Data(3).mstrHeaderNm3 & ","

        strData = strData & strTitle(gintWeek(5)) & "_" _
                     & gudt帳票ヘッダー項目Data(3).mstrHeaderNm1 & ","
        strData = strData & strTitle(gintWeek(5)) & "_" _
                     & gudt帳票ヘッダー項目Data(3).mstrHeaderNm2 & ","

        strData = strData & strTitle(gintWeek(5)) & "_" _
                     & gudt帳票ヘッダー項目Data(3).mstrHeaderNm3 & ","

        strData = strData & strTitle(gintWeek(6)) & "_" _
                     & gudt帳票ヘッダー項目Data(3).mstrHeaderNm1 & ","
        strData = strData & strTitle(gintWeek(6)) & "_" _
                     & gudt帳票ヘッダー項目Data(3).mstrHeaderNm2 & ","

        strData = strData & strTitle(gintWeek(6)) & "_" _
                     & gudt帳票ヘッダー項目Data(3).mstrHeaderNm3 & ","

        strData = strData & strTitle(gintWeek(7)) & "_" _
                     & gudt帳票ヘッダー項目Data(3).mstrHeaderNm1 & ","
        strData = strData & strTitle(gintWeek(7)) & "_" _
                     & gudt帳票ヘッダー項目Data(3).mstrHeaderNm2 & ","

        strData = strData & strTitle(gintWeek(7)) & "_" _
                     & gudt帳票ヘッダー項目Data(3).mstrHeaderNm3 & ","

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) Then
            fncCSV_Write_Title = True
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With

            fncCSV_Write_Title = False
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Writes one CSV line per gdtbMain row, in the sorted order left by subプリント実行処理, and advances
    ''' the progress bar for each row. A line holds the store code and name, with a blank code and
    ''' 店舗合計 for store 99999. It then holds the time-zone name and, for day columns 1 to 7, the
    ''' quantity, amount and share. Writing stops and returns False at the first failed line.
    ''' </summary>
    Private Function fncCSV_Write_Item() As Boolean

        Dim dtParent As DataRow
        Dim decARARI(7) As Decimal
        Dim intRec As Integer = 0

        Dim objParentKEY(1) As Object
        Dim objParentKEY_1(0) As Object

        '************  プログレスバー  *************
        gFrmプリント範囲.CntFP.mcntFPintPbar(0) = gdtbMain.Rows.Count
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intRec
        '********************************************
        fncCSV_Write_Item = True

        For Each mRow In gdtbMain.Rows

            intRec = intRec + 1
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intRec
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

            mstrData = ""

            If CInt(mRow.Item("TENPO")) = 99999 Then
                mstrData = mstrData & ","
                mstrData = mstrData & "店舗合計,"
            Else
                mstrData = mstrData & mRow.Item("TENPO").ToString & ","
                mstrData = mstrData & gFnc店舗名称取得(CInt(mRow.Item("TENPO"))) & ","
            End If
            ' Time-zone names are stored in gdtbSname under MAIN 5 and SUB equal to TZONE. When no
            ' entry is found, message 87's text is written instead of a name.
            objParentKEY(0) = 5
            objParentKEY(1) = mRow.Item("TZONE")
            dtParent = gdtbSname.Rows.Find(objParentKEY)
            If dtParent Is Nothing Then
                With gobjCommDB
                    If .FncGET_MSG(87, 87) = True Then
                        mstrData = mstrData & .mstrMsg_1 & ","
                    End If
                End With
            Else
                mstrData = mstrData & dtParent.Item("NM").ToString & ","
            End If

            ' Shares are reset for every row, so a store without a gdtbTenpoTotal entry writes 0.0
            ' in all seven share columns.
            decARARI(1) = 0
            decARARI(2) = 0
            decARARI(3) = 0
            decARARI(4) = 0
            decARARI(5) = 0
            decARARI(6) = 0
            decARARI(7) = 0

            objParentKEY_1(0) = mRow.Item("TENPO")
            dtParent = gdtbTenpoTotal.Rows.Find(objParentKEY_1)
            If dtParent Is Nothing Then
            Else
                ' The share is this zone's amount divided by the store's amount for the same day
                ' column, times 100. It stays 0 unless both amounts are positive, which also
                ' avoids dividing by zero. For example, 2,500 against a day total of 10,000 gives
                ' 25, written as "25.0". For the 99999 rows, the divisor is the total over all
                ' stores.
                If CDec(mRow.Item("1_URKEI")) <= 0 _
                        Or CDec(dtParent.Item("1_URKEI")) <= 0 Then

                Else
                    decARARI(1) = CDec(mRow.Item("1_URKEI")) / CDec(dtParent.Item("1_URKEI")) * 100
                End If

                If CDec(mRow.Item("2_URKEI")) <= 0 _
                        Or CDec(dtParent.Item("2_URKEI")) <= 0 Then

                Else
                    decARARI(2) = CDec(mRow.Item("2_URKEI")) / CDec(dtParent.Item("2_URKEI")) * 100
                End If

                If CDec(mRow.Item("3_URKEI")) <= 0 _
                        Or CDec(dtParent.Item("3_URKEI")) <= 0 Then

                Else
                    decARARI(3) = CDec(mRow.Item("3_URKEI")) / CDec(dtParent.Item("3_URKEI")) * 100
                End If

                If CDec(mRow.Item("4_URKEI")) <= 0 _
                        Or CDec(dtParent.Item("4_URKEI")) <= 0 Then

                Else
                    decARARI(4) = CDec(mRow.Item("4_URKEI")) / CDec(dtParent.Item("4_URKEI")) * 100
                End If

                If CDec(mRow.Item("5_URKEI")) <= 0 _
                        Or CDec(dtParent.Item("5_URKEI")) <= 0 Then

                Else
                    decARARI(5) = CDec(mRow.Item("5_URKEI")) / CDec(dtParent.Item("5_URKEI")) * 100
                End If

                If CDec(mRow.Item("6_URKEI")) <= 0 _
                        Or CDec(dtParent.Item("6_URKEI")) <= 0 Then

                Else
                    decARARI(6) = CDec(mRow.Item("6_URKEI")) / CDec(dtParent.Item("6_URKEI")) * 100
                End If

                If CDec(mRow.Item("7_URKEI")) <= 0 _
                        Or CDec(dtParent.Item("7_URKEI")) <= 0 Then

                Else
                    decARARI(7) = CDec(mRow.Item("7_URKEI")) / CDec(dtParent.Item("7_URKEI")) * 100
                End If

            End If

            ' Quantities and amounts use the format "0", so they have no decimal places, while
            ' shares keep one decimal place. Column order follows display columns 1 to 7, matching
            ' the titles from fncCSV_Write_Title.
            mstrData = mstrData & Format(mRow.Item("1_KOSU"), "0") & ","
            mstrData = mstrData & Format(mRow.Item("1_URKEI"), "0") & ","
            mstrData = mstrData & Format(decARARI(1), "0.0") & ","

            mstrData = mstrData & Format(mRow.Item("2_KOSU"), "0") & ","
            mstrData = mstrData & Format(mRow.Item("2_URKEI"), "0") & ","
            mstrData = mstrData & Format(decARARI(2), "0.0") & ","

            mstrData = mstrData & Format(mRow.Item("3_KOSU"), "0") & ","
            mstrData = mstrData & Format(mRow.Item("3_URKEI"), "0") & ","
            mstrData = mstrData & Format(decARARI(3), "0.0") & ","

            mstrData = mstrData & Format(mRow.Item("4_KOSU"), "0") & ","
            mstrData = mstrData & Format(mRow.Item("4_URKEI"), "0") & ","
            mstrData = mstrData & Format(decARARI(4), "0.0") & ","

            mstrData = mstrData & Format(mRow.Item("5_KOSU"), "0") & ","
            mstrData = mstrData & Format(mRow.Item("5_URKEI"), "0") & ","
            mstrData = mstrData & Format(decARARI(5), "0.0") & ","

            mstrData = mstrData & Format(mRow.Item("6_KOSU"), "0") & ","
            mstrData = mstrData & Format(mRow.Item("6_URKEI"), "0") & ","
            mstrData = mstrData & Format(decARARI(6), "0.0") & ","

            mstrData = mstrData & Format(mRow.Item("7_KOSU"), "0") & ","
            mstrData = mstrData & Format(mRow.Item("7_URKEI"), "0") & ","
            mstrData = mstrData & Format(decARARI(7), "0.0") & ","

            If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, mstrData) Then

            Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With

                fncCSV_Write_Item = False
                Exit Function
            End If

        Next

    End Function

    ''' <summary>
    ''' Defines gdtbMain, keyed by TENPO and TZONE, with a quantity column and an amount column for
    ''' each of the seven display columns. Every column defaults to 0, so a fresh row from NewRow
    ''' can be added to with CDec before anything is assigned. Without the defaults, the first
    ''' addition would read DBNull.
    ''' </summary>
    Private Sub subMainDataTable_Set()
        Dim PrimaryKeys(1) As DataColumn

        gdtbMain.Clear()
        PrimaryKeys(0) = gdtbMain.Columns.Add("TENPO", GetType(Integer))
        PrimaryKeys(1) = gdtbMain.Columns.Add("TZONE", GetType(Integer))
        gdtbMain.Columns("TENPO").DefaultValue = 0
        gdtbMain.Columns("TZONE").DefaultValue = 0

        gdtbMain.PrimaryKey = PrimaryKeys

        gdtbMain.Columns.Add("1_KOSU", GetType(Decimal))
        gdtbMain.Columns("1_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("1_URKEI", GetType(Decimal))
        gdtbMain.Columns("1_URKEI").DefaultValue = 0

        gdtbMain.Columns.Add("2_KOSU", GetType(Decimal))
        gdtbMain.Columns("2_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("2_URKEI", GetType(Decimal))
        gdtbMain.Columns("2_URKEI").DefaultValue = 0

        gdtbMain.Columns.Add("3_KOSU", GetType(Decimal))
        gdtbMain.Columns("3_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("3_URKEI", GetType(Decimal))
        gdtbMain.Columns("3_URKEI").DefaultValue = 0

        gdtbMain.Columns.Add("4_KOSU", GetType(Decimal))
        gdtbMain.Columns("4_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("4_URKEI", GetType(Decimal))
        gdtbMain.Columns("4_URKEI").DefaultValue = 0

        gdtbMain.Columns.Add("5_KOSU", GetType(Decimal))
        gdtbMain.Columns("5_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("5_URKEI", GetType(Decimal))
        gdtbMain.Columns("5_URKEI").DefaultValue = 0

        gdtbMain.Columns.Add("6_KOSU", GetType(Decimal))
        gdtbMain.Columns("6_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("6_URKEI", GetType(Decimal))
        gdtbMain.Columns("6_URKEI").DefaultValue = 0

        gdtbMain.Columns.Add("7_KOSU", GetType(Decimal))
        gdtbMain.Columns("7_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("7_URKEI", GetType(Decimal))
        gdtbMain.Columns("7_URKEI").DefaultValue = 0
    End Sub

    ''' <summary>
    ''' Defines gdtbTenpoTotal, keyed by TENPO, with only the seven amount columns, all defaulting
    ''' to 0. It holds each store's day totals, which serve as the divisor for the share columns.
    ''' </summary>
    Private Sub subTenpoTotalDataTable_Set()
        Dim PrimaryKeys(0) As DataColumn

        gdtbTenpoTotal.Clear()
        PrimaryKeys(0) = gdtbTenpoTotal.Columns.Add("TENPO", GetType(Integer))
        gdtbTenpoTotal.Columns("TENPO").DefaultValue = 0
        gdtbTenpoTotal.PrimaryKey = PrimaryKeys

        gdtbTenpoTotal.Columns.Add("1_URKEI", GetType(Decimal))
        gdtbTenpoTotal.Columns("1_URKEI").DefaultValue = 0
        gdtbTenpoTotal.Columns.Add("2_URKEI", GetType(Decimal))
        gdtbTenpoTotal.Columns("2_URKEI").DefaultValue = 0
        gdtbTenpoTotal.Columns.Add("3_URKEI", GetType(Decimal))
        gdtbTenpoTotal.Columns("3_URKEI").DefaultValue = 0
        gdtbTenpoTotal.Columns.Add("4_URKEI", GetType(Decimal))
        gdtbTenpoTotal.Columns("4_URKEI").DefaultValue = 0
        gdtbTenpoTotal.Columns.Add("5_URKEI", GetType(Decimal))
        gdtbTenpoTotal.Columns("5_URKEI").DefaultValue = 0
        gdtbTenpoTotal.Columns.Add("6_URKEI", GetType(Decimal))
        gdtbTenpoTotal.Columns("6_URKEI").DefaultValue = 0
        gdtbTenpoTotal.Columns.Add("7_URKEI", GetType(Decimal))
        gdtbTenpoTotal.Columns("7_URKEI").DefaultValue = 0
    End Sub

    ''' <summary>
    ''' Passes every row of gFrm集計明細.gudtOutTable_1 to subRowData_Syori in order. intType is passed
    ''' on unchanged, and only type 1 changes any totals.
    ''' </summary>
    Private Sub subdtbData_To_dtbMain_Syori(ByVal intType As Integer)

        Dim intI As Integer
        Dim intCnt As Integer

        With gFrm集計明細
            intCnt = .gudtOutTable_1.Rows.Count

            For intI = 0 To intCnt - 1
                subRowData_Syori(intType, .gudtOutTable_1.Rows(intI))

            Next

        End With
    End Sub
    ''' <summary>
    ''' Adds one detail row into the tables. GDATE, a number in YYYYMMDD form, is formatted as
    ''' YYYY/MM/DD so Weekday can read it, giving 1 for Sunday up to 7 for Saturday. The loop then
    ''' finds the display column whose gintWeek value matches. For example, with week start 2 a
    ''' Wednesday gives 4, and gintWeek(3) = 4, so the sale goes into the 3_ columns.
    ''' </summary>
    Private Sub subRowData_Syori(ByVal intTYpe As Integer, ByVal dROW As DataRow)

        Dim pobjKey(1) As Object
        Dim pobjKey1(0) As Object
        Dim parrRow As DataRow
        Dim intI As Integer
        Dim intResult As Integer

        gItemData.intTENPO = dROW.Item("GTENPO")
        gItemData.intTzone = dROW.Item("GTZONE")

        intResult = Weekday(Format(dROW.Item("GDATE"), "0000/00/00"), FirstDayOfWeek.Sunday)

        For intI = 1 To 7
            If gintWeek(intI) = intResult Then
                gItemData.intWeek = intI
                Exit For
            End If
        Next


        gItemData.decKosu = dROW.Item("URIALL_KOSU")
        gItemData.decUrkei = dROW.Item("URIALL_URKEI")

        ' The individual-store pass must come before the 99999 pass, because the 99999 pass
        ' overwrites gItemData.intTENPO. Example with both boxes ticked: a row for store 3, zone
        ' 10, column 2, with 5 items and amount 1,200. It adds to rows (3,10) and (99999,10) of
        ' gdtbMain, and to the column-2 totals of stores 3 and 99999.
        If gblnItemTenpo = True Then

            pobjKey(0) = gItemData.intTENPO
            pobjKey(1) = gItemData.intTzone

            parrRow = gdtbMain.Rows.Find(pobjKey)
            If parrRow Is Nothing Then
                subMain_Insert(intTYpe)
            Else
                subMain_Update(intTYpe, parrRow)
            End If

            ' Store totals are kept only for type 1, the only type the update methods act on.
            Select Case intTYpe
                Case 1
                    pobjKey1(0) = gItemData.intTENPO
                    parrRow = gdtbTenpoTotal.Rows.Find(pobjKey1)
                    If parrRow Is Nothing Then
                        subTenpoTotal_Insert(intTYpe)
                    Else
                        subTenpoTotal_Update(intTYpe, parrRow)
                    End If
            End Select
        End If

        If gblnAllTenpo Then
            gItemData.intTENPO = 99999

            pobjKey(0) = gItemData.intTENPO
            pobjKey(1) = gItemData.intTzone

            parrRow = gdtbMain.Rows.Find(pobjKey)
            If parrRow Is Nothing Then
                subMain_Insert(intTYpe)
            Else
                subMain_Update(intTYpe, parrRow)
            End If

            Select Case intTYpe
                Case 1
                    pobjKey1(0) = gItemData.intTENPO
                    parrRow = gdtbTenpoTotal.Rows.Find(pobjKey1)
                    If parrRow Is Nothing Then
                        subTenpoTotal_Insert(intTYpe)
                    Else
                        subTenpoTotal_Update(intTYpe, parrRow)
                    End If

            End Select

        End If


    End Sub

    ''' <summary>
    ''' The key values are set first, then subMain_Update adds the amounts, and only then is the row
    ''' added to gdtbMain. The row therefore enters the table with both its key and its first
    ''' totals. The zero defaults make that first addition start from 0.
    ''' </summary>
    Private Sub subMain_Insert(ByVal intType As Integer)
        Dim dtROw As DataRow

        dtROw = gdtbMain.NewRow
        dtROw.Item("TENPO") = gItemData.intTENPO
        dtROw.Item("TZONE") = gItemData.intTzone

        Call subMain_Update(intType, dtROw)

        gdtbMain.Rows.Add(dtROw)

    End Sub
    ''' <summary>
    ''' Adds gItemData's quantity and amount to the columns of display column gItemData.intWeek. A
    ''' week value outside 1 to 7, or a type other than 1, leaves the row unchanged.
    ''' </summary>
    Private Sub subMain_Update(ByVal intType As Integer, ByVal rowFind As DataRow)

        Select Case intType
            Case 1
                Select Case gItemData.intWeek
                    Case 1
                        rowFind.Item("1_KOSU") = CDec(rowFind.Item("1_KOSU")) + gItemData.decKosu
                        rowFind.Item("1_URKEI") = CDec(rowFind.Item("1_URKEI")) + gItemData.decUrkei

                    Case 2
                        rowFind.Item("2_KOSU") = CDec(rowFind.Item("2_KOSU")) + gItemData.decKosu
                        rowFind.Item("2_URKEI") = CDec(rowFind.Item("2_URKEI")) + gItemData.decUrkei

                    Case 3
                        rowFind.Item("3_KOSU") = CDec(rowFind.Item("3_KOSU")) + gItemData.decKosu
                        rowFind.Item("3_URKEI") = CDec(rowFind.Item("3_URKEI")) + gItemData.decUrkei

                    Case 4
                        rowFind.Item("4_KOSU") = CDec(rowFind.Item("4_KOSU")) + gItemData.decKosu
                        rowFind.Item("4_URKEI") = CDec(rowFind.Item("4_URKEI")) + gItemData.decUrkei

                    Case 5
                        rowFind.Item("5_KOSU") = CDec(rowFind.Item("5_KOSU")) + gItemData.decKosu
                        rowFind.Item("5_URKEI") = CDec(rowFind.Item("5_URKEI")) + gItemData.decUrkei

                    Case 6
                        rowFind.Item("6_KOSU") = CDec(rowFind.Item("6_KOSU")) + gItemData.decKosu
                        rowFind.Item("6_URKEI") = CDec(rowFind.Item("6_URKEI")) + gItemData.decUrkei

                    Case 7
                        rowFind.Item("7_KOSU") = CDec(rowFind.Item("7_KOSU")) + gItemData.decKosu
                        rowFind.Item("7_URKEI") = CDec(rowFind.Item("7_URKEI")) + gItemData.decUrkei

                End Select

            Case Else

        End Select

    End Sub


    Private Sub subTenpoTotal_Insert(ByVal intType As Integer)
        Dim dtROw As DataRow

        dtROw = gdtbTenpoTotal.NewRow
        dtROw.Item("TENPO") = gItemData.intTENPO

        Call subTenpoTotal_Update(intType, dtROw)

        gdtbTenpoTotal.Rows.Add(dtROw)
    End Sub
    ''' <summary>
    ''' Accumulates amounts only, because gdtbTenpoTotal is used solely as the divisor for the share
    ''' columns.
    ''' </summary>
    Private Sub subTenpoTotal_Update(ByVal intType As Integer, ByVal rowFind As DataRow)

        Select Case intType
            Case 1
                Select Case gItemData.intWeek
                    Case 1

                        rowFind.Item("1_URKEI") = CDec(rowFind.Item("1_URKEI")) + gItemData.decUrkei

                    Case 2

                        rowFind.Item("2_URKEI") = CDec(rowFind.Item("2_URKEI")) + gItemData.decUrkei

                    Case 3

                        rowFind.Item("3_URKEI") = CDec(rowFind.Item("3_URKEI")) + gItemData.decUrkei

                    Case 4

                        rowFind.Item("4_URKEI") = CDec(rowFind.Item("4_URKEI")) + gItemData.decUrkei

                    Case 5

                        rowFind.Item("5_URKEI") = CDec(rowFind.Item("5_URKEI")) + gItemData.decUrkei

                    Case 6

                        rowFind.Item("6_URKEI") = CDec(rowFind.Item("6_URKEI")) + gItemData.decUrkei

                    Case 7

                        rowFind.Item("7_URKEI") = CDec(rowFind.Item("7_URKEI")) + gItemData.decUrkei

                End Select

            Case Else

        End Select

    End Sub

    ''' <summary>
    ''' Handles every function key pressed in the print-range form; e is the key number. It first
    ''' clears the progress bar and message. It then reads the checked period radio button into
    ''' gintRbnFlag2 (1 to 6, or 0 if none is checked), which subプリント実行処理 and fncCSV_Write_Head use.
    ''' Keys 5, 6, 7 and 8 each check the run conditions, rebuild the data, and continue only when
    ''' rows were found.
    ''' </summary>
    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)
        Dim objForm As New mFrmRptPrint
        Dim intresult As Integer
        Dim objForm100 As FrmMT2116_設定
        With gFrmプリント範囲
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)
            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)
            gintRbnFlag2 = 0
            If gFrmプリント範囲.rbn2_1.Checked = True Then
                gintRbnFlag2 = 1
            ElseIf gFrmプリント範囲.rbn2_2.Checked = True Then
                gintRbnFlag2 = 2
            ElseIf gFrmプリント範囲.rbn2_3.Checked = True Then
                gintRbnFlag2 = 3
            ElseIf gFrmプリント範囲.rbn2_4.Checked = True Then
                gintRbnFlag2 = 4
            ElseIf gFrmプリント範囲.rbn2_5.Checked = True Then
                gintRbnFlag2 = 5
            ElseIf gFrmプリント範囲.rbn2_6.Checked = True Then
                gintRbnFlag2 = 6
            End If
            gintRbn2_Type = gintRbnFlag2
            Select Case e
                Case 17

                    ' Key 17 opens FrmMT2116_設定 modally and redraws the function-key panel after
                    ' it closes.
                    objForm100 = New FrmMT2116_設定
                    objForm100.ShowDialog()
                    objForm100.Dispose()
                    objForm100 = Nothing
                    .CntFP.cntsubFP_Disp(1)

                Case 1

                    ' Key 1 takes the operator number from the print-range form before closing, so
                    ' FormClosed writes that value back.
                    glngIni担当者 = .glngIni担当者

                    .Close()
                    Me.Close()

                Case 5 '表示
                    If fnc実行条件チェック() = True Then
                        Call subプリント実行処理()
                        If mdecRec_Cnt > 0 Then

                            ' gintPrintType is set just before mFrmRptPrint is shown: 1 for key 5,
                            ' 2 for key 6 and 3 for key 7.
                            gintPrintType = 1
                            objForm.ShowDialog()
                            objForm.Dispose()
                            objForm = Nothing

                        End If
                    End If

                Case 6
                    If fnc実行条件チェック() = True Then

                        Call subプリント実行処理()
                        If mdecRec_Cnt > 0 Then

                            With gobjCommDB
                                ' Key 6 shows message 24 before the report form and message 25
                                ' after it. Refresh repaints the panel at once, so each message is
                                ' visible around the modal report form.
                                If .FncGET_MSG(24, 24) = True Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With

                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                            gFrmプリント範囲.CntFP.Refresh()
                            gintPrintType = 2
                            objForm.ShowDialog()
                            objForm.Dispose()
                            objForm = Nothing

                            With gobjCommDB
                                If .FncGET_MSG(25, 25) = True Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With

                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                            gFrmプリント範囲.CntFP.Refresh()

                        End If
                    End If

                Case 7
                    If fnc実行条件チェック() = True Then

                        Call subプリント実行処理()
                        If mdecRec_Cnt > 0 Then
                            With gobjCommDB
                                If .FncGET_MSG(28, 28) = True Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With

                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                            ' Key 7 first asks for the PDF path through subPDFFile_Out. The report
                            ' form opens with type 3 only when that dialog returns status 0. A
                            ' cancel or a missing file name leaves its message on the panel.
                            intresult = subPDFFile_Out()
                            If intresult = 0 Then
                                gintPrintType = 3
                                objForm.ShowDialog()
                                objForm.Dispose()
                                objForm = Nothing
                            End If
                        Else
                            With gobjCommDB
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
                            End With

                            .CntFP.cntsubFP_Disp(5)
                        End If

                    End If

                Case 8
                    If fnc実行条件チェック() = True Then

                        Call subプリント実行処理()

                        ' Key 8 writes the CSV only when rows were found. With no rows, the panel
                        ' message is cleared after subプリント実行処理 has reported the empty result.
                        If mdecRec_Cnt > 0 Then

                            subＣＳＶ書出処理()
                        Else

                            .CntFP.mcntFPstrMsg = ""
                            .CntFP.cntsubFP_Disp(5)

                        End If
                    End If

            End Select
        End With
        e = 0

    End Sub

    ''' <summary>
    ''' Returns False and shows message 17 in two cases: the print-range form has flagged an input
    ''' error, or neither the individual-store box nor the store-total box is ticked. At least one
    ''' box is needed, because subRowData_Syori adds rows only for the ticked ones.
    ''' </summary>
    Private Function fnc実行条件チェック() As Boolean

        Dim blnFlag As Boolean = True

        With gFrmプリント範囲

            If .mblnERR_On = True Then

                With gobjCommDB
                    If .FncGET_MSG(17, 17) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With

                .CntFP.cntsubFP_Disp(5)

                fnc実行条件チェック = False
                Exit Function
            End If

            If .chk1_1.Checked = False And .chk1_2.Checked = False Then
                'どちらかを選択してください

                With gobjCommDB
                    If .FncGET_MSG(17, 17) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With

                .CntFP.cntsubFP_Disp(5)

                fnc実行条件チェック = False
                Exit Function
            End If

        End With

        fnc実行条件チェック = blnFlag

    End Function

    ''' <summary>
    ''' Prepares gFrm集計明細 for one run. For each item enabled in the screen definition, a From/To
    ''' filter is added only when the entered range is narrower than the full range. For example,
    ''' 大分類 0 to 9999 adds no filter, while 10 to 20 sets blnWhereFlag with those bounds. The date
    ''' filter is switched on here, but subプリント実行処理 sets its bounds after this method returns.
    ''' </summary>
    Private Sub sub集計明細_共通項目作成()
        With gFrm集計明細
            .subPara_new()

            .gintDataTableNo = 1
            .gintBaraType = 0
            .gblnFrmDisp = True
            .gintTanaDate = 0

            .gPara基本(3).intGroup = 0 '店舗
            .gPara基本(18).intGroup = 1 '曜日
            .gPara基本(1).intGroup = 2 '日付パラメータ

            .gPara取得(51).blnGetFlag = True '商品名称を取得

            .gPara明細(1).blnGetFlag = True '客数
            .gPara明細(4).blnGetFlag = True '売上 税抜売上

            ' indexヒントを追加
            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_1) */ "

            ' The store filter depends on the processing store. With 99999, the text-box range is
            ' used unless it covers 0 up to 99999 or more. Otherwise both bounds are fixed to
            ' gintIni処理店舗. The From/To boxes are converted with CLng directly, so they must hold
            ' numeric text.
            If gudt項目Data(1).mintFlag = 1 Then
                If gintIni処理店舗 = 99999 Then
                    If CLng(gFrmプリント範囲.txt店舗From.Text) = 0 _
                            And CLng(gFrmプリント範囲.txt店舗To.Text) >= 99999 Then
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

            .gPara基本(1).blnWhereFlag = True

            If gudt項目Data(4).mintFlag = 1 Then

                If CLng(gFrmプリント範囲.txt大分類From.Text) = 0 _
                        And CLng(gFrmプリント範囲.txt大分類To.Text) >= 9999 Then
                Else
                    .gPara基本(4).blnWhereFlag = True
                    .gPara基本(4).lngFrom = CLng(gFrmプリント範囲.txt大分類From.Text)
                    .gPara基本(4).lngTo = CLng(gFrmプリント範囲.txt大分類To.Text)
                End If
            End If

            If gudt項目Data(5).mintFlag = 1 Then

                If CLng(gFrmプリント範囲.txt分類From.Text) = 0 _
                        And CLng(gFrmプリント範囲.txt分類To.Text) >= 9999 Then

                Else

                    .gPara基本(5).blnWhereFlag = True
                    .gPara基本(5).lngFrom = CLng(gFrmプリント範囲.txt分類From.Text)
                    .gPara基本(5).lngTo = CLng(gFrmプリント範囲.txt分類To.Text)

                End If
            End If

            If gudt項目Data(6).mintFlag = 1 Then

                If CLng(gFrmプリント範囲.txt部門From.Text) = 0 _
                        And CLng(gFrmプリント範囲.txt部門To.Text) >= 9999 Then

                Else

                    .gPara基本(6).blnWhereFlag = True
                    .gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
                    .gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門To.Text)
                End If

            End If

            If gudt項目Data(7).mintFlag = 1 Then

                If CLng(gFrmプリント範囲.txt仕入先From.Text) = 0 _
                         And CLng(gFrmプリント範囲.txt仕入先To.Text) >= 999999 Then
                Else
                    .gPara基本(7).blnWhereFlag = True
                    .gPara基本(7).lngFrom = CLng(gFrmプリント範囲.txt仕入先From.Text)
                    .gPara基本(7).lngTo = CLng(gFrmプリント範囲.txt仕入先To.Text)
                End If
            End If

            If gudt項目Data(8).mintFlag = 1 Then

                If CLng(gFrmプリント範囲.txtメーカーFrom.Text) = 0 _
                           And CLng(gFrmプリント範囲.txtメーカーTo.Text) >= 999999999 Then
                Else

                    .gPara基本(8).blnWhereFlag = True
                    .gPara基本(8).lngFrom = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
                    .gPara基本(8).lngTo = CLng(gFrmプリント範囲.txtメーカーTo.Text)

                End If
            End If


            ' Item records and 基本 parameters are numbered differently. Item 12 maps to 基本 9, item
            ' 9 to 10, item 11 to 11, item 10 to 12, item 13 to 19, item 14 to 15 and item 15 to
            ' 20. A new filter must follow this mapping rather than reuse the item index.
            If gudt項目Data(12).mintFlag = 1 Then

                If CLng(gFrmプリント範囲.txtクラスFrom.Text) = 0 _
                    And CLng(gFrmプリント範囲.txtクラスTo.Text) >= 9999 Then

                Else
                    .gPara基本(9).blnWhereFlag = True
                    .gPara基本(9).lngFrom = CLng(gFrmプリント範囲.txtクラスFrom.Text)
                    .gPara基本(9).lngTo = CLng(gFrmプリント範囲.txtクラスTo.Text)


                End If
            End If

            If gudt項目Data(9).mintFlag = 1 Then

                If CLng(gFrmプリント範囲.txt商品From.Text) = 0 _
                    And CLng(gFrmプリント範囲.txt商品To.Text) >= 9999999999999 Then

                Else
                    .gPara基本(10).blnWhereFlag = True
                    .gPara基本(10).lngFrom = CLng(gFrmプリント範囲.txt商品From.Text)
                    .gPara基本(10).lngTo = CLng(gFrmプリント範囲.txt商品To.Text)


                End If
            End If


            If gudt項目Data(11).mintFlag = 1 Then

                If CLng(gFrmプリント範囲.txt担当者From.Text) = 0 _
                        And CLng(gFrmプリント範囲.txt担当者To.Text) >= 9999999999999 Then

                Else
                    .gPara基本(11).blnWhereFlag = True
                    .gPara基本(11).lngFrom = CLng(gFrmプリント範囲.txt担当者From.Text)
                    .gPara基本(11).lngTo = CLng(gFrmプリント範囲.txt担当者To.Text)
                End If
            End If


            If gudt項目Data(10).mintFlag = 1 Then

                If CLng(gFrmプリント範囲.txt得意先From.Text) = 0 _
                        And CLng(gFrmプリント範囲.txt得意先To.Text) >= 9999999999999 Then
                Else
                    .gPara基本(12).blnWhereFlag = True
                    .gPara基本(12).lngFrom = CLng(gFrmプリント範囲.txt得意先From.Text)
                    .gPara基本(12).lngTo = CLng(gFrmプリント範囲.txt得意先To.Text)
                End If
            End If


            If gudt項目Data(13).mintFlag = 1 Then

                If CLng(gFrmプリント範囲.txt委託From.Text) = 0 _
                        And CLng(gFrmプリント範囲.txt委託To.Text) = 999999999 Then
                Else
                    .gPara基本(19).blnWhereFlag = True
                    .gPara基本(19).lngFrom = CLng(gFrmプリント範囲.txt委託From.Text)
                    .gPara基本(19).lngTo = CLng(gFrmプリント範囲.txt委託To.Text)
                End If
            End If

            If gudt項目Data(14).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtレポートFrom.Text) = 0 _
                    And CLng(gFrmプリント範囲.txtレポートTo.Text) >= 9999 Then
                Else
                    .gPara基本(15).blnWhereFlag = True
                    .gPara基本(15).lngFrom = CLng(gFrmプリント範囲.txtレポートFrom.Text)
                    .gPara基本(15).lngTo = CLng(gFrmプリント範囲.txtレポートTo.Text)
                End If
            End If

            If gudt項目Data(15).mintFlag = 1 Then

                If CLng(gFrmプリント範囲.txtレジFrom.Text) = 0 _
                        And CLng(gFrmプリント範囲.txtレジTo.Text) >= 9999 Then
                Else
                    .gPara基本(20).blnWhereFlag = True
                    .gPara基本(20).lngFrom = CLng(gFrmプリント範囲.txtレジFrom.Text)
                    .gPara基本(20).lngTo = CLng(gFrmプリント範囲.txtレジTo.Text)
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Reuses the save-dialog settings on gobjCommDB with a PDF filter, always starting in
    ''' gstrIniPDF_PATH rather than a remembered folder. It shows the message that matches the
    ''' status and returns that status. Status 0 lets the caller open the report form with type 3.
    ''' </summary>
    Private Function subPDFFile_Out() As Integer


        Dim intStatus As Integer

        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
        gobjCommDB.mstrCSV_Write_Name = _
                Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".PDF"

        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"

        gobjCommDB.pfcCSV_Write_Main()

        intStatus = gobjCommDB.mintCSV_Write_Status


        Select Case intStatus
            Case 0
                With gobjCommDB
                    If .FncGET_MSG(29, 29) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With

                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            Case 1
                'キャンセルされました。
                With gobjCommDB
                    If .FncGET_MSG(21, 21) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With

                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            Case 2
                'ファイル名が入力されていません。
                With gobjCommDB
                    If .FncGET_MSG(23, 23) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            Case Else
                'エラーです。
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With

                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        End Select

        subPDFFile_Out = intStatus

    End Function

    ''' <summary>
    ''' Rebuilds the report data, with a three-step progress bar tracking the stages. It clears the
    ''' tables, optionally prefills gdtbMain through gobjSname, and sets the weekday column map. It
    ''' then works out the date bounds for the chosen period and runs gFrm集計明細. Its rows are added
    ''' into gdtbMain and gdtbTenpoTotal, and gdtbMain is replaced with a sorted copy. mdecRec_Cnt
    ''' ends as that copy's row count.
    ''' </summary>
    Private Sub subプリント実行処理()
        Dim lngTheMonth_Start As Long
        Dim lngTheMonth_End As Long
        Dim strSortKEY As String
        Dim dtbSORT As DataTable
        Dim pdvSORT As DataView
        Dim drvSORT As DataRowView

        strSortKEY = "TENPO , TZONE  "
        lngTheMonth_Start = 0
        lngTheMonth_End = 0

        With gFrmプリント範囲
            .CntFP.mcntFPintPbar(0) = 3
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)

            With gobjCommDB
                If .FncGET_MSG(37, 37) = True Then                  ' 実行中です
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With

            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            gblnItemTenpo = .chk1_1.Checked ' プリントする（個別)
            gblnAllTenpo = .chk1_2.Checked  ' 合計を追加


            gdtbMain.Clear()
            gdtbKyaku.Clear()
            gdtbTenpoTotal.Clear()
            mdecRec_Cnt = 0
            ' gdtbMain is passed to FncSNAME_DataTable_Get only when the title record's flag is 1.
            ' With processing store 99999, the store range comes from both boxes. Otherwise the
            ' From box is passed as both bounds.
            If gudt項目Data(0).mintFlag = 1 Then
                gobjSname.mintKaisya = gintIni会社
                If gintIni処理店舗 = 99999 Then
                    gobjSname.FncSNAME_DataTable_Get(gdtbMain, gblnItemTenpo, gblnAllTenpo, CInt(.txt店舗From.Text), CInt(.txt店舗To.Text))
                Else
                    gobjSname.FncSNAME_DataTable_Get(gdtbMain, gblnItemTenpo, gblnAllTenpo, CInt(.txt店舗From.Text), CInt(.txt店舗From.Text))
                End If
            End If

            ' SubWeek_Set must run before the aggregation below, because subRowData_Syori and
            ' fncCSV_Write_Title both read gintWeek.
            Call SubWeek_Set()

            ' gobj日付管理 receives the week start, gint期首, gint締日 and the date from the date From box
            ' with its slashes removed, giving an 8-digit number. The week, month, quarter and
            ' year bounds read in the Select below are taken from gobj日付管理 after its two range
            ' calls.
            gobj日付管理.mint週開始 = gintIni週開始曜日
            gobj日付管理.mint期首 = gint期首
            gobj日付管理.mint締日 = gint締日
            gobj日付管理.mintStartDate = CInt(Replace(.txt日付From.Text, "/", ""))
            gobj日付管理.mintEndDate = CInt(Replace(.txt日付From.Text, "/", ""))
            gobj日付管理.Fnc日付範囲取得()
            gobj日付管理.Fnc年月範囲取得()
            ' Period 1 uses the From date as both bounds, and period 6 uses the From and To boxes,
            ' both with slashes removed. Periods 2 to 5 use the bounds from gobj日付管理. When
            ' gintRbnFlag2 is 0, both bounds stay 0.
            Select Case gintRbnFlag2
                Case 1 '日次
                    lngTheMonth_Start = CLng(Replace(gFrmプリント範囲.txt日付From.Text, "/", ""))
                    lngTheMonth_End = CLng(Replace(gFrmプリント範囲.txt日付From.Text, "/", ""))
                Case 2 '週
                    lngTheMonth_Start = gobj日付管理.mintStart週日付
                    lngTheMonth_End = gobj日付管理.mintEnd週日付
                Case 3 '月次
                    lngTheMonth_Start = gobj日付管理.mintStart月日付
                    lngTheMonth_End = gobj日付管理.mintEnd月日付
                Case 4 '４半期次
                    lngTheMonth_Start = gobj日付管理.mintStart４半日付
                    lngTheMonth_End = gobj日付管理.mintEnd４半日付
                Case 5 '年次
                    lngTheMonth_Start = gobj日付管理.mintStart年日付
                    lngTheMonth_End = gobj日付管理.mintEnd年日付
                Case 6 '期間
                    lngTheMonth_Start = CLng(Replace(gFrmプリント範囲.txt日付From.Text, "/", ""))
                    lngTheMonth_End = CLng(Replace(gFrmプリント範囲.txt日付To.Text, "/", ""))

            End Select


            .CntFP.mcntFPintPbar(1) = 1
            .CntFP.cntsubFP_Disp(6)

            With gFrmプリント範囲
                Call sub集計明細_共通項目作成()
            End With

            With gFrm集計明細
                ' The date bounds are set after sub集計明細_共通項目作成 has run. ShowDialog runs gFrm集計明細
                ' modally, so gudtOutTable_1 holds its rows once the call returns.
                .gPara基本(1).lngFrom = lngTheMonth_Start
                .gPara基本(1).lngTo = lngTheMonth_End
                .ShowDialog()
                mdecRec_Cnt = mdecRec_Cnt + .gudtOutTable_1.Rows.Count

            End With

            Call subdtbData_To_dtbMain_Syori(1)

            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 2
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

            ' Sorting by TENPO and then TZONE, both integers, puts every real store ahead of the
            ' 99999 rows, with time zones ascending within each store. Clone copies the columns,
            ' key and defaults, so later Clear, Find and NewRow calls keep working on the
            ' replacement table.
            pdvSORT = gdtbMain.DefaultView
            dtbSORT = gdtbMain.Clone '同じ器を用意する

            pdvSORT.Sort = strSortKEY
            For Each drvSORT In pdvSORT
                dtbSORT.ImportRow(drvSORT.Row) 'データビューに入る順に行をコピー
            Next

            gdtbMain.Clear()

            ' The sorted copy replaces the shared gdtbMain reference. Any code that still holds
            ' the old table sees only its cleared rows, so read gdtbMain again after this call.
            gdtbMain = dtbSORT

            .CntFP.mcntFPintPbar(1) = 3
            .CntFP.cntsubFP_Disp(6)

            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)

            ' The count is replaced by the number of rows in the sorted table, which is what the
            ' output branches test.
            mdecRec_Cnt = gdtbMain.Rows.Count

            ' With no rows, message 15 is shown and the progress bar is reset. Focus goes to the
            ' store From box when it is enabled, otherwise to the date From box.
            If mdecRec_Cnt = 0 Then
                With gobjCommDB
                    If .FncGET_MSG(15, 15) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With

                If .txt店舗From.Enabled = True Then
                    .txt店舗From.Focus()
                Else
                    .txt日付From.Focus()
                End If
                .CntFP.mcntFPintPbar(1) = 0
                .CntFP.cntsubFP_Disp(6)

                Exit Sub
            End If

        End With

    End Sub
    ''' <summary>
    ''' Fills gintWeek so that display column k holds a Weekday number, 1 for Sunday up to 7 for
    ''' Saturday, starting from gintIni週開始曜日 and wrapping after 7. For example, start 5 gives
    ''' columns 5, 6, 7, 1, 2, 3, 4, so column 4 is Sunday. A start value outside 1 to 7 leaves
    ''' gintWeek unchanged.
    ''' </summary>
    Private Sub SubWeek_Set()

        Select Case gintIni週開始曜日
            Case 1
                gintWeek(1) = 1
                gintWeek(2) = 2
                gintWeek(3) = 3
                gintWeek(4) = 4
                gintWeek(5) = 5
                gintWeek(6) = 6
                gintWeek(7) = 7
            Case 2
                gintWeek(1) = 2
                gintWeek(2) = 3
                gintWeek(3) = 4
                gintWeek(4) = 5
                gintWeek(5) = 6
                gintWeek(6) = 7
                gintWeek(7) = 1
            Case 3
                gintWeek(1) = 3
                gintWeek(2) = 4
                gintWeek(3) = 5
                gintWeek(4) = 6
                gintWeek(5) = 7
                gintWeek(6) = 1
                gintWeek(7) = 2
            Case 4
                gintWeek(1) = 4
                gintWeek(2) = 5
                gintWeek(3) = 6
                gintWeek(4) = 7
                gintWeek(5) = 1
                gintWeek(6) = 2
                gintWeek(7) = 3
            Case 5
                gintWeek(1) = 5
                gintWeek(2) = 6
                gintWeek(3) = 7
                gintWeek(4) = 1
                gintWeek(5) = 2
                gintWeek(6) = 3
                gintWeek(7) = 4
            Case 6
                gintWeek(1) = 6
                gintWeek(2) = 7
                gintWeek(3) = 1
                gintWeek(4) = 2
                gintWeek(5) = 3
                gintWeek(6) = 4
                gintWeek(7) = 5
            Case 7
                gintWeek(1) = 7
                gintWeek(2) = 1
                gintWeek(3) = 2
                gintWeek(4) = 3
                gintWeek(5) = 4
                gintWeek(6) = 5
                gintWeek(7) = 6
        End Select
    End Sub
    ''' <summary>
    ''' Serialized by XmlSerializer, so each public field becomes an XML element of the same name
    ''' holding one comma-separated definition string. Renaming a field changes the element name. An
    ''' element missing from an existing file leaves the matching field Nothing after Deserialize.
    ''' </summary>
    Public Structure XmlData
        Dim Xml名称 As String
        Dim Xmlタイトル As String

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


        Dim Xmlチェック1 As String
        Dim Xmlチェック2 As String
        Dim Xmlラジオ1 As String
        Dim Xmlラジオ2 As String

        Dim Xml帳票ヘッダーA As String
        Dim Xml帳票ヘッダーB As String
        Dim Xml帳票ヘッダーC As String
        Dim Xml帳票ヘッダーD As String
        Dim Xmlプリンター As String

    End Structure


End Class
