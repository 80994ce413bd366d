Imports System.Data.OracleClient

''' <summary>
''' SK2512B ルーティング別売上構成表(Ｂ) の共通変数。各オブジェクトは mFrmSK2512B_Load が使う前に作られている。
''' </summary>
Module ModSK2512BA_Main

    ''' <summary>
    ''' Thirty header-name strings per entry; gudt帳票ヘッダー項目Data below holds five such entries,
    ''' indices 0 to 4.
    ''' </summary>
    Public Structure udt帳票ヘッダー項目Data
        Dim mstrHeaderNm1 As String
        Dim mstrHeaderNm2 As String
        Dim mstrHeaderNm3 As String
        Dim mstrHeaderNm4 As String
        Dim mstrHeaderNm5 As String
        Dim mstrHeaderNm6 As String
        Dim mstrHeaderNm7 As String
        Dim mstrHeaderNm8 As String
        Dim mstrHeaderNm9 As String
        Dim mstrHeaderNm10 As String
        Dim mstrHeaderNm11 As String
        Dim mstrHeaderNm12 As String
        Dim mstrHeaderNm13 As String
        Dim mstrHeaderNm14 As String
        Dim mstrHeaderNm15 As String
        Dim mstrHeaderNm16 As String
        Dim mstrHeaderNm17 As String
        Dim mstrHeaderNm18 As String
        Dim mstrHeaderNm19 As String
        Dim mstrHeaderNm20 As String
        Dim mstrHeaderNm21 As String
        Dim mstrHeaderNm22 As String
        Dim mstrHeaderNm23 As String
        Dim mstrHeaderNm24 As String
        Dim mstrHeaderNm25 As String
        Dim mstrHeaderNm26 As String
        Dim mstrHeaderNm27 As String
        Dim mstrHeaderNm28 As String
        Dim mstrHeaderNm29 As String
        Dim mstrHeaderNm30 As String
    End Structure

    ''' <summary>
    ''' Holds one department number; gItemData is the single module-wide instance of it.
    ''' </summary>
    Public Structure udtItemData
        Dim intBUMON As Integer
    End Structure

    '共通オブジェクト
    Public mcnnMate As New OracleConnection
    ''' <summary>
    ''' The report prints this object's mintPrintSEQ_999 as its SEQ field, formatted "#######0".
    ''' </summary>
    Public gobjCommDB As New clsCommDB.clsCommDB
    Public gobjTenpo As New clsTENPO.clsTENPO
    ''' <summary>
    ''' Shared with gFnc部門名称取得, which clears it and rewrites its first entry on every call, so any
    ''' entries a caller keeps here are lost after a lookup.
    ''' </summary>
    Public gobjBumon As New clsBUMON.clsBUMON
    Public gobjTanto As New clsTANTO.clsTANTO
    Public gobjSystm As New clsSYSTM.clsSYSTM
    Public gobjPassWord As New FrmPassWord.mFrmPassWord
    Public gobj日付管理 As New cls日付管理.cls日付管理
    Public gFrmMs_Get As New FrmMs_Get.mFrmMs_Get
    Public gFrm集計明細 As New Frm集計明細.mFrm集計明細
    Public gFrmプリント範囲 As New Frmプリント範囲.mFrmプリント範囲
    ''' <summary>
    ''' Declared without New, so it is Nothing until assigned. The report writes progress to its
    ''' mcntFPintPbar(0) and (1) and calls cntsubFP_Disp(6), so it must be set before the report
    ''' runs.
    ''' </summary>
    Public gcntFP As cntFkeyPanel86.cntFkeyPanel86

    'メモリーテーブル
    Public gdtbMain As New DataTable
    Public gdtbBumon_Sub As New DataTable

    'プログラム情報
    Public gstrPGMID As String = "SK2512B"
    ''' <summary>
    ''' Printed as the report's VER field. gHeaderTitle below is printed as TITLE.
    ''' </summary>
    Public gstrVER As String = ""
    Public gstrAPL_PATH As String = ""
    Public gHeaderTitle As String = ""
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer
    Public gint期首 As Integer
    Public gint締日 As Integer
    Public gint処理タイプ As Integer
    Public gstrPrinterNm As String = ""
    Public gintPrintType As Integer
    ''' <summary>
    ''' Multiplier for the stock-days cells in the detail rows and footer. Example: stock 300,000
    ''' over sales 900,000 with a value of 30 prints "10.0D". A value of 0 prints "0.0D" for every
    ''' non-blank cell.
    ''' </summary>
    Public gintDateSA As Integer

    '初期設定ファイル
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String = ""
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String = ""
    Public glngIni担当者 As Long
    Public gintInt複数起動 As Integer
    Public gstrIniオラクル As String = ""
    Public gstrIniCSV_READ_PATH As String = ""
    Public gstrIniCSV_READ_PATHLast As String = ""
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String = ""
    Public gstrIniCSV_WRITE_PATHLast As String = ""
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String = ""
    Public gstrIniPDF_PATH As String = ""
    Public gstrIniLOG_PATH As String = ""
    Public gstrIniLOG As String = ""
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String = ""
    Public gintIni週開始曜日 As Integer
    Public gintIni下代表示 As Integer

    '画面定義
    Public gudt項目Data(23) As Frmプリント範囲.udt項目Data
    ''' <summary>
    ''' Upper bounds, not counts: this array has three entries, the next four and the one after six.
    ''' </summary>
    Public gudtチェックボックス項目Data(2) As Frmプリント範囲.udtボックス項目Data
    Public gudtラジオボックス項目Data(3) As Frmプリント範囲.udtボックス項目Data
    Public gudtCommandData(5) As Frmプリント範囲.udtCommandData
    Public gudt帳票ヘッダー項目Data(4) As udt帳票ヘッダー項目Data

    '集計・ランク
    Public gItemData As udtItemData
    ''' <summary>
    ''' Eight column totals, indices 0 to 7, one per period column. Each is the divisor for that
    ''' column's share-of-total cell in the detail rows and footer. It must be filled before the
    ''' first row is fetched, and a non-positive entry blanks that column's share.
    ''' </summary>
    Public gdecUrkeiT(7) As Decimal
    Public gintRbn1_Type As Integer
    Public gintRbn2_Type As Integer
    Public gintRbn3_Type As Integer
    Public gstrNameT As String = ""
    Public gstrNameY As String = ""
    Public gintRank_A As Integer
    Public gintRank_B As Integer
    Public gdecTU_Kosu As Decimal
    Public gdecTU_URkei As Decimal
    Public gdecTS_Kosu As Decimal
    Public gdecTS_Ukei As Decimal
    Public gdecTZ_Kosu As Decimal
    Public gdecTZ_Ukei As Decimal
    Public gdecTA_ritu As Decimal
    Public gdecTA_kin As Decimal
    ''' <summary>
    ''' Seventeen counters, indices 0 to 16.
    ''' </summary>
    Public gintZone_Count(16) As Integer

    'ファンクションキーの色
    Public gcolB表示 As Color = Color.LightSkyBlue
    ''' <summary>
    ''' Each key state pairs a B background colour with an F foreground colour.
    ''' </summary>
    Public gcolF表示 As Color = Color.Black
    Public gcolB即印字 As Color = Color.LightGreen
    Public gcolF即印字 As Color = Color.Black
    Public gcolBＰＤＦ As Color = Color.Khaki
    Public gcolFＰＤＦ As Color = Color.Black
    Public gcolBＣＳＶ As Color = Color.Wheat
    Public gcolFＣＳＶ As Color = Color.Black

    ''' <summary>部門マスタから部門名称を取得する（無い時は空文字）。</summary>
    Public Function gFnc部門名称取得(ByVal intBUMON As Integer) As String
        ' Uses the shared gobjBumon instead of a local object, so calls must not overlap with
        ' other code that is using it.
        With gobjBumon
            ' Clears every entry first, so the lookup starts from reset values in the shared
            ' object rather than whatever a previous call left there.
            .sub部門_Clear_All()
            .mudtBUMON(0).mintBUMON = intBUMON
            If .fnc部門_get() = True Then
                Return .mudtBUMON(0).mstrBUMON_NM
            End If
        End With
        ' Returned whenever fnc部門_get does not return True, so a caller cannot tell a missing
        ' department from one whose name is empty.
        Return ""
    End Function

End Module
