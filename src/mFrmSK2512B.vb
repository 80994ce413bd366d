' Runs a report program whose visible screen is the shared print-range dialog gFrmプリント範囲; this
' form stays disabled and tiny and only hosts it. On Load it starts the common database object,
' opens or reuses the connection mcnnMate and hands it to the global helpers, copies the
' initial-settings XML into globals, reads the screen-definition XML and loads the company's
' period start and closing day. On Shown it wires the dialog's events to this class's handlers,
' passes it the definition arrays, sets up its header and function keys, sets the processing type
' from the command data and shows it modally. When the dialog returns the form closes, and
' FormClosed writes three settings back and releases the connection and globals, so Load must have
' run before Shown.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization
Imports System.IO
Imports Microsoft.VisualBasic
Imports clsCommDB
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class mFrmSK2512B
    Inherits System.Windows.Forms.Form
    Private components As System.ComponentModel.IContainer


    Dim mblnDBOpen As Boolean                                     '=False:既にOpenしている =True;このフォームでOpenした

    ''' <summary>
    ''' Path relative to the application folder; it starts with a backslash because subXml_画面定義_Read
    ''' appends it directly to gstrAPL_PATH, and Shown also hands it to the dialog.
    ''' </summary>
    Dim mstr画面定義_File As String = "\INI\SK2512B_ﾙｰﾃｨﾝｸﾞ別売上構成表.xml"     'XML定義ファイルの場所
    Dim mstrXml画面定義_File As String                   'フルパス
    ''' <summary>
    ''' The screen-definition file is decoded with this encoding, since the serializer reads from a
    ''' StreamReader built with it.
    ''' </summary>
    Dim Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' Holds the deserialized screen definition; a successful read replaces this default instance,
    ''' and Shown takes the printer name from it.
    ''' </summary>
    Public mXml画面定義 As XmlData = New XmlData           'XML定義Get
    Dim serializer As XmlSerializer = New XmlSerializer(GetType(XmlData))
    Private mdecRec_Cnt As Decimal = 0D                            '処理件数
    Private mdecRec_Cnt_M As Decimal = 0D                          '処理件数（マスタ）
    Private mdecRec_Cnt_T As Decimal = 0D                          '処理件数（取引）

    Private mTxtBox As NnsTextBox.NnsTextBox
    Private mintTag As Integer
    Private mstrCommand As String

    Private mintBakGot_e As Integer

    Private mblntenpoFree_Get5 As Boolean = False
    Private mblnbumonFree_Get102 As Boolean = False
    Private mblnkisetFree_Get105 As Boolean = False

    ''' <summary>
    ''' Application.Run returns once this host form closes, which Shown does itself after the dialog
    ''' ends.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(New mFrmSK2512B())
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub


    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'mFrmSK2512B
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(104, 19)
        Me.ControlBox = False
        Me.Enabled = False
        Me.ForeColor = System.Drawing.Color.White
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "mFrmSK2512B"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.TransparencyKey = System.Drawing.Color.White
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' Runs after Shown closes the form. It stores the staff number, staff level and last CSV write
    ''' folder in the initial-settings object before psb共通終了 is called, then closes the connection
    ''' only when Load opened it here; a connection that was already open is left for its owner.
    ''' </summary>
    Private Sub mFrmSK2512B_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        '初期設定ファイルへの書込み
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast

        '共通、データベースのClose
        gobjCommDB.psb共通終了()
        If mblnDBOpen = True Then gobjCommDB.mcnnMate.Close()

        ' Drops the global references; any use of these objects after this point would meet
        ' Nothing.
        gobjCommDB = Nothing
        gobjTenpo = Nothing
        gobjBumon = Nothing
        gobjTanto = Nothing
        gobjSystm = Nothing
        gFrmMs_Get = Nothing
        gFrm集計明細 = Nothing
        gFrmプリント範囲 = Nothing

    End Sub


    ''' <summary>
    ''' Order matters: the common object must start and the connection must exist before it is
    ''' handed to the helpers, and gobjSystm needs that connection before fncシステム_get reads the
    ''' system record.
    ''' </summary>
    Private Sub mFrmSK2512B_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        gstrVER = "Ver " & ProductVersion
        gstrAPL_PATH = System.Windows.Forms.Application.StartupPath
        '======データベース操作環境設定=========================================================================================================*
        gobjCommDB.mstrPATH = gstrAPL_PATH

        ' End stops the process at once, so FormClosed and its settings write-back never run on
        ' this path or the connection failure below.
        If gobjCommDB.pfc共通開始(Nothing) = False Then
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If

        '現在オープンしていればそのコネクションを使用する（エラーの時は接続してみる）
        If mcnnMate.State = ConnectionState.Closed Then
            If gobjCommDB.pfcDBOpen = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            Else
                mcnnMate = gobjCommDB.mcnnMate
                mblnDBOpen = True
            End If
        Else
            gobjCommDB.mcnnMate = mcnnMate
            mblnDBOpen = False
        End If


        ' Every helper object and shared form gets the same connection, and some also get
        ' gobjCommDB itself, so their queries all share one connection.
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate
        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate
        gFrm集計明細.gcnnMate = gobjCommDB.mcnnMate
        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate

        gobjTenpo.mobjcommDB = gobjCommDB
        gobjBumon.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB
        gFrmプリント範囲.gobjCommDB = gobjCommDB

        '日付の取得
        gobjCommDB.pfcGetSysdate()
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        '初期設定ファイル...読込み状況による（g初期設定 のみ取得）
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
        gintIni下代表示 = CInt(gobjCommDB.Xml初期設定.Xml下代表示)

        ' Command() returns the raw command-line argument text, without the program name.
        mstrCommand = Command()
        '画面定義読み込み
        subXml_画面定義_Read()

        'システム日付　期首　締日
        gobjSystm.subシステム_Clear_All()
        ' Record 0 is cleared and keyed by company number so fncシステム_get fetches that company's
        ' row; its period start and closing day then feed both the globals and gobj日付管理, together
        ' with the configured week start day.
        gobjSystm.mudtSYSTM(0).mintKAISYA = gintIni会社
        Call gobjSystm.fncシステム_get()

        gint期首 = gobjSystm.mudtSYSTM(0).mintHAJIME
        gint締日 = gobjSystm.mudtSYSTM(0).mintSIME
        gobj日付管理.mint週開始 = gintIni週開始曜日
        gobj日付管理.mint期首 = gint期首
        gobj日付管理.mint締日 = gint締日

        ' From here the start date and time come from the local clock, replacing the values read
        ' from the database above; as numbers a time such as 09:05:03 becomes 90503, losing the
        ' leading zero.
        gintSTART_Date = Format(Now, "yyyyMMdd")
        gintSTART_Time = Format(Now, "HHmmss")
        subMainDataTable_Set()
    End Sub

    ''' <summary>
    ''' Shown fires only on the first display, so the AddHandler calls below are made once and
    ''' handlers are not attached twice.
    ''' </summary>
    Private Sub mFrmSK2512B_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim int As Integer

        With gFrmプリント範囲
            '-Shown
            AddHandler .Frmプリント範囲_ShownGo, AddressOf gFrmプリント範囲_ShownGo              'Shown
            AddHandler .Frmプリント範囲_Disp_New_Go, AddressOf gFrmプリント範囲_Disp_New_Go      'Import　初期表示時点
            AddHandler .Frmプリント範囲_Out, AddressOf gFrmプリント範囲_Out                      'Export
            AddHandler .Frmプリント範囲_TxtIn, AddressOf gFrmプリント範囲_TxtIn                  '..TextGotへ
            AddHandler .Frmプリント範囲_Lost, AddressOf gFrmプリント範囲_Lost                    'Lost
            AddHandler .Frmプリント範囲_Got, AddressOf gFrmプリント範囲_Got                      'Got
            AddHandler .Frmプリント範囲_Txtchg, AddressOf gFrmプリント範囲_TxtChg                'Txtchg
            AddHandler .Frmプリント範囲_Rbn1Chg, AddressOf gFrmプリント範囲_Rbn1Chg              'Rbn1Chg()
            AddHandler .Frmプリント範囲_Rbn2Chg, AddressOf gFrmプリント範囲_Rbn2Chg              'Rbn2Chg()
            AddHandler .Frmプリント範囲_Rbn3Chg, AddressOf gFrmプリント範囲_Rbn3Chg              'Rbn3Chg()
            AddHandler .Frmプリント範囲_Chk1Chg, AddressOf gFrmプリント範囲_Chk1Chg              'gFrmプリント範囲_Chk1Chg()
            AddHandler .Frmプリント範囲_Chk2chg, AddressOf gFrmプリント範囲_Chk2Chg              'gFrmプリント範囲_Chk2Chg()

            ' The dialog receives the same definition file path and this form's command, check
            ' box, radio button and item arrays, which it uses for its own layout.
            .mstr画面定義_File = mstr画面定義_File
            ReDim .gudtCommandData(gudtCommandData.Length)                   'コマンド
            .gudtCommandData = gudtCommandData
            ReDim .gudtチェックボックス項目Data(gudtチェックボックス項目Data.Length) 'チェックボックス
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data
            ReDim .gudtラジオボックス項目Data(gudtラジオボックス項目Data.Length) 'ラジオボタン
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data
            ReDim .gudt項目Data(gudt項目Data.Length)                        '項目
            .gudt項目Data = gudt項目Data

            gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd
            .Text = gstrPGMID & Replace(Replace(gHeaderTitle, "　", ""), " ", "")

            ' Header slots 0 to 8 hold the title, the configured name, the version and the store,
            ' terminal and staff labels with their numbers.
            .CntHP.mcntHP_Init()
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_NAME(1) = gstrIni名称
            .CntHP.mcntHP_NAME(2) = gstrVER

            .CntHP.mcntHP_NAME(3) = "店舗番号:"
            ' Format "####0" prints the number unpadded, e.g. 7 gives "7"; the staff slot is later
            ' redisplayed as five digits.
            .CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .CntHP.mcntHP_NAME(5) = "端末番号:"
            .CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
            .CntHP.mcntHP_NAME(7) = "担当者:"
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")

            'プリンター
            If Len(mXml画面定義.Xmlプリンター.Trim) > 0 Then .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター

            .CntHP.mcntHP_Disp()

            .CntFP.mcntFP_Init()

            ''Fkey初期化
            .CntFP.mcntFPintF_FUNC(0) = True                                    'F0
            .CntFP.mcntFPintF_FUNC(1) = True
            .CntFP.mcntFPstrL_NAME(1) = "F1"
            .CntFP.mcntFPstrB_NAME(1) = "終了"
            .CntFP.mcntFPcolBColor(1) = Color.LightCoral
            .CntFP.mcntFPcolFColor(1) = Color.Black

            .CntFP.mcntFPintF_FUNC(3) = False
            .CntFP.mcntFPstrL_NAME(3) = "F3"
            .CntFP.mcntFPstrB_NAME(3) = "中止"
            .CntFP.mcntFPcolBColor(3) = Color.LightPink
            .CntFP.mcntFPcolFColor(3) = Color.Red

            .CntFP.mcntFPintF_FUNC(5) = True
            .CntFP.mcntFPstrL_NAME(5) = "F5"
            .CntFP.mcntFPstrB_NAME(5) = "表示"
            .CntFP.mcntFPcolBColor(5) = gcolB表示
            .CntFP.mcntFPcolFColor(5) = gcolF表示

            .CntFP.mcntFPintF_FUNC(6) = True
            .CntFP.mcntFPstrL_NAME(6) = "F6"
            .CntFP.mcntFPstrB_NAME(6) = "即印字"
            .CntFP.mcntFPcolBColor(6) = gcolB即印字
            .CntFP.mcntFPcolFColor(6) = gcolF即印字

            .CntFP.mcntFPintF_FUNC(7) = True
            .CntFP.mcntFPstrL_NAME(7) = "F7"
            .CntFP.mcntFPstrB_NAME(7) = "ＰＤＦ"
            .CntFP.mcntFPcolBColor(7) = gcolBＰＤＦ
            .CntFP.mcntFPcolFColor(7) = gcolFＰＤＦ

            .CntFP.mcntFPintF_FUNC(8) = True
            .CntFP.mcntFPstrL_NAME(8) = "F8"
            .CntFP.mcntFPstrB_NAME(8) = "ＣＳＶ"
            .CntFP.mcntFPcolBColor(8) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(8) = gcolFＣＳＶ

            .CntFP.mcntFPintF_FUNC(9) = False
            .CntFP.mcntFPstrL_NAME(9) = "F9"
            .CntFP.mcntFPstrB_NAME(9) = "再分析"
            .CntFP.mcntFPcolBColor(9) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(9) = gcolFＣＳＶ

            .CntFP.mcntFPintF_FUNC(12) = False
            .CntFP.mcntFPstrL_NAME(12) = "F12"
            .CntFP.mcntFPstrB_NAME(12) = "実行"
            .CntFP.mcntFPcolBColor(12) = Color.White
            .CntFP.mcntFPcolFColor(12) = Color.Black

            .CntFP.mcntFPintF_FUNC(13) = False
            .CntFP.mcntFPstrL_NAME(13) = "F1 "
            .CntFP.mcntFPstrB_NAME(13) = "担当者"
            .CntFP.mcntFPcolBColor(13) = Color.LightGray
            .CntFP.mcntFPcolFColor(13) = Color.Black
            .CntFP.mcntFPintF_FUNC(17) = False
            .CntFP.mcntFPstrL_NAME(17) = "F5 "
            .CntFP.mcntFPstrB_NAME(17) = "設定"
            .CntFP.mcntFPcolBColor(17) = Color.LightGray
            .CntFP.mcntFPcolFColor(17) = Color.Black


            ' Fkey 1 to 24 start as copies of the slot flags, so a slot not set above keeps
            ' whatever mcntFP_Init left there.
            For int = 1 To 24
                .Fkey(int) = .CntFP.mcntFPintF_FUNC(int)
            Next
            .CntFP.cntsubFP_Disp(1)
            .mblnChk_Cancel = False
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            .CntHP.mcntHP_Disp()

            ' These overrides leave Fkey differing from the slot flags: F3, 13 and 17 become
            ' enabled although their slots were set False, F12 stays disabled, and F9 keeps the
            ' False copied by the loop.
            .Fkey(1) = True
            .Fkey(3) = True
            .Fkey(5) = True
            .Fkey(6) = True
            .Fkey(7) = True
            .Fkey(8) = True
            .Fkey(12) = False
            .Fkey(13) = True
            .Fkey(17) = True

            .subFkey_Function()


            'Frmコマンドライン 用 パラメータ   *************************************************************
            subCommand_処理()
            '***************************************************************************************************

            Call .ShowDialog()
        End With

        ' This form stays disabled and tiny, and serves only as a host. Closing it once the dialog
        ' returns triggers FormClosed, which saves the settings and releases everything. Mono ignores
        ' Close on a disabled form, so the form is enabled first.
        Me.Enabled = True
        Me.Close()

    End Sub

    ''' <summary>
    ''' Sets gint処理タイプ from the command entry at index 1: empty text gives 0, otherwise Val takes
    ''' the leading number, so "1" gives 1, "2abc" gives 2 and "abc" gives 0. Shown calls it before
    ''' ShowDialog, so the value is in place before the dialog appears.
    ''' </summary>
    Private Sub subCommand_処理()
        'Frmコマンドライン 用 パラメータ   *************************************************************
        'コマンドライン処理分　0...通常 1...EXE化(有効になります。

        If gudtCommandData(1).mstrConnand = "" Then
            gint処理タイプ = 0
        Else
            gint処理タイプ = CInt(Val(gudtCommandData(1).mstrConnand))
        End If
        '***************************************************************************************************
    End Sub

    ''' <summary>
    ''' Builds the full path from the application folder, then either deserializes the file and
    ''' converts it to item data, or, when the file does not exist, calls subXML_NoFile before the
    ''' same conversion. On any error in the read or conversion it shows message 90,90 when
    ''' FncGET_MSG returns True and closes the form, so a failed deserialize never reaches
    ''' subXml_to_項目Data.
    ''' </summary>
    Private Sub subXml_画面定義_Read()
        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
        Dim sr As StreamReader

        If File.Exists(mstrXml画面定義_File) Then
            sr = New StreamReader(mstrXml画面定義_File, Shift_JIS)
            Try
                mXml画面定義 = CType(serializer.Deserialize(sr), XmlData)
                sr.Close()
                subXml_to_項目Data()
            Catch ex As Exception
                With gobjCommDB
                    If .FncGET_MSG(90, 90) Then MsgBox(.mstrMsg_1)
                End With
                sr.Close()
                Me.Close()
            End Try
        Else
            '定義ファイルなし
            subXML_NoFile()
            subXml_to_項目Data()
        End If
    End Sub

End Class
