''' <summary>
''' The program's start and its globals: Sub Main creates the shared objects of the suite's
''' libraries and runs the host form mFrmMT2116, whose Load reads the settings into the globals
''' below.
''' </summary>
Public Module ModMT2116_Main

    Public gobjCommDB As clsCommDB.clsCommDB
    Public gobjTenpo As clsMASTER.clsTENPO
    Public gobjDbnri As clsMASTER.clsDBNRI
    Public gobjBunri As clsMASTER.clsBUNRI
    Public gobjBumon As clsMASTER.clsBUMON
    Public gobjTanto As clsMASTER.clsTANTO
    Public gobjSiire As clsMASTER.clsSIIRE
    Public gobjMaker As clsMASTER.clsMAKER
    Public gobjSyohn As clsMASTER.clsSYOHN
    Public gobjKmf As clsMASTER.clsKMF
    Public gobjClass As clsMASTER.clsCLASS
    Public gobjSname As clsMASTER.clsSNAME
    Public gobjEigyo As clsMASTER.clsEIGYO
    Public gobjRegmf As clsMASTER.clsREGMF
    Public gobjSystm As clsMASTER.clsSYSTM
    Public gobj日付管理 As cls日付管理.cls日付管理
    Public gFrmMs_Get As clsMASTER.FrmMs_Get
    Public gFrm集計明細 As Frm集計明細.mFrm集計明細
    Public gFrmプリント範囲 As Frmプリント範囲.mFrmプリント範囲
    Public gcntFP As Frmプリント範囲.ctlCntFP
    ''' <summary>
    ''' Created, unopened, when the module initialises, unlike the library objects above, which stay
    ''' Nothing until Main assigns them.
    ''' </summary>
    Public mcnnMate As New Npgsql.NpgsqlConnection

    Public gstrVER As String
    Public gstrAPL_PATH As String
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long
    Public gintInt複数起動 As Integer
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
    ''' <summary>99999 = all stores; any other value fixes the processing store.</summary>
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String
    ''' <summary>1 = Sunday … 7 = Saturday.</summary>
    Public gintIni週開始曜日 As Integer
    Public gintIniTotalPage As Integer
    Public gint期首 As Integer
    Public gint締日 As Integer

    Public gstrPGMID As String = "MT2116"
    Public gHeaderTitle As String
    Public gstrPrinterNm As String
    Public gcolB表示 As Color = Color.LightSkyBlue
    Public gcolF表示 As Color = Color.Black
    Public gcolB即印字 As Color = Color.LightGreen
    Public gcolF即印字 As Color = Color.Black
    Public gcolBＰＤＦ As Color = Color.Khaki
    Public gcolFＰＤＦ As Color = Color.Black
    Public gcolBＣＳＶ As Color = Color.Plum
    Public gcolFＣＳＶ As Color = Color.Black

    ''' <summary>
    ''' VB array sizes are upper indexes, not counts: (5) gives six elements (0 to 5), (23) gives
    ''' 24, and gintWeek(7) gives eight.
    ''' </summary>
    Public gudtCommandData(5) As Frmプリント範囲.udtCommandData
    Public gudt項目Data(23) As Frmプリント範囲.udt項目Data
    Public gudtチェックボックス項目Data(2) As Frmプリント範囲.udtボックス項目Data
    Public gudtラジオボックス項目Data(3) As Frmプリント範囲.udtボックス項目Data
    Public gudt帳票ヘッダー項目Data(4) As udt帳票ヘッダー項目Data

    Public gintRbnFlag2 As Integer
    Public gintRbn1_Type As Integer
    Public gintRbn2_Type As Integer
    Public gintRbn3_Type As Integer
    ''' <summary>1 view, 2 print, 3 PDF.</summary>
    Public gintPrintType As Integer
    Public gblnItemTenpo As Boolean
    Public gblnAllTenpo As Boolean
    Public gintWeek(7) As Integer
    Public gItemData As udtItemData

    ''' <summary>
    ''' The tables exist from module initialisation on, so code can fill or clear them without first
    ''' checking for Nothing.
    ''' </summary>
    Public gdtbMain As New DataTable
    Public gdtbSname As New DataTable
    Public gdtbTenpoTotal As New DataTable
    Public gdtbKyaku As New DataTable

    ''' <summary>
    ''' Thirty string fields per record; gudt帳票ヘッダー項目Data holds five such records, indexes 0 to 4.
    ''' </summary>
    Public Structure udt帳票ヘッダー項目Data
        Dim mstrHeaderNm1, mstrHeaderNm2, mstrHeaderNm3, mstrHeaderNm4, mstrHeaderNm5 As String
        Dim mstrHeaderNm6, mstrHeaderNm7, mstrHeaderNm8, mstrHeaderNm9, mstrHeaderNm10 As String
        Dim mstrHeaderNm11, mstrHeaderNm12, mstrHeaderNm13, mstrHeaderNm14, mstrHeaderNm15 As String
        Dim mstrHeaderNm16, mstrHeaderNm17, mstrHeaderNm18, mstrHeaderNm19, mstrHeaderNm20 As String
        Dim mstrHeaderNm21, mstrHeaderNm22, mstrHeaderNm23, mstrHeaderNm24, mstrHeaderNm25 As String
        Dim mstrHeaderNm26, mstrHeaderNm27, mstrHeaderNm28, mstrHeaderNm29, mstrHeaderNm30 As String
    End Structure

    ''' <summary>
    ''' The two values are Decimal, so totals built from them add exactly in base ten, with none of
    ''' Double's binary rounding.
    ''' </summary>
    Public Structure udtItemData
        Dim intTENPO As Integer
        Dim intTzone As Integer
        Dim intWeek As Integer
        Dim decKosu As Decimal
        Dim decUrkei As Decimal
    End Structure

    Public Sub Main()
        ' Must run before any control is created, since visual styles apply only to controls made
        ' after this call, and the constructors below already build forms and panels.
        Application.EnableVisualStyles()
        gobjCommDB = New clsCommDB.clsCommDB
        gobjTenpo = New clsMASTER.clsTENPO
        gobjDbnri = New clsMASTER.clsDBNRI
        gobjBunri = New clsMASTER.clsBUNRI
        gobjBumon = New clsMASTER.clsBUMON
        gobjTanto = New clsMASTER.clsTANTO
        gobjSiire = New clsMASTER.clsSIIRE
        gobjMaker = New clsMASTER.clsMAKER
        gobjSyohn = New clsMASTER.clsSYOHN
        gobjKmf = New clsMASTER.clsKMF
        gobjClass = New clsMASTER.clsCLASS
        gobjSname = New clsMASTER.clsSNAME
        gobjEigyo = New clsMASTER.clsEIGYO
        gobjRegmf = New clsMASTER.clsREGMF
        gobjSystm = New clsMASTER.clsSYSTM
        gobj日付管理 = New cls日付管理.cls日付管理
        gFrmMs_Get = New clsMASTER.FrmMs_Get
        gFrm集計明細 = New Frm集計明細.mFrm集計明細
        gFrmプリント範囲 = New Frmプリント範囲.mFrmプリント範囲
        ' Taken after gFrmプリント範囲 exists because it is that form's own panel: gcntFP and
        ' gFrmプリント範囲.CntFP are one object, so a change made through either shows on the range
        ' form.
        gcntFP = gFrmプリント範囲.CntFP
        ' Blocks until the host form closes; the program ends when Main returns.
        Application.Run(New mFrmMT2116)
    End Sub

    ''' <summary>The store's name from the store master; empty when the store is not there.</summary>
    Public Function gFnc店舗名称取得(ByVal intTenpo As Integer) As String
        ' The store object is shared, so the company is set again on every call rather than once,
        ' and the lookup always uses the configured company.
        gobjTenpo.mintKaisya = gintIni会社
        Return gobjTenpo.fnc店舗名称_get(intTenpo)
    End Function

End Module
