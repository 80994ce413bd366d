' When the form is first shown, it sets up the header and function-key panels and then asks for a
' password, closing itself if the entry does not match gintIniSuperPassWord. F1, F3 and F12 are
' enabled on the function panel, and their enabled flags are copied into Fkey. Physical F1–F12 key
' presses go to CntFP.cntFkey_Down_Chk, which raises cntFkey_Down back into this class with the
' key's number. The key handler closes the form for F終了.
Imports System.Data.OracleClient

Partial Public Class FrmSK2512BA_設定

    '-----------------------------------------------------------------------------------------------------------------------------------------
    Private Fkey(24) As Boolean 'ファンクションキー制御テーブル(画面描画用）
    ''' <summary>
    ''' These constants are indexes into the CntFP arrays and equal the F-key number, so F1 uses
    ''' slot 1 and F12 uses slot 12.
    ''' </summary>
    Private Const F終了 As Integer = 1      'コマンドCntFP.Fkey(1)
    Private Const F中止 As Integer = 3      'コマンドCntFP.Fkey(3)
    Private Const F実行 As Integer = 12      'コマンドCntFP.Fkey(12)
    '-----------------------------------------------------------------------------------------------------------------------------------------
#Region "フォーム定義"
    ''' <summary>
    ''' The work runs in Shown rather than Load, so the panels are already drawn when the modal
    ''' password dialog appears over the form.
    ''' </summary>
    Private Sub FrmSK2512BA_設定_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        '
        CntHP.mcntHP_Init()                                         'ヘッダーパネル初期化
        ' Both panels are initialised before any of their arrays are filled, so the settings below
        ' are not overwritten.
        CntFP.mcntFP_Init()                                         'ファンクションパネル初期化
        ''ファンクションキー設定（左側）
        CntHP.mcntHP_NAME(0) = "ﾙｰﾃｨﾝｸﾞ別売上構成比　設定"
        CntHP.mcntHP_Disp()
        '
        CntFP.mcntFPintF_FUNC(0) = True
        '------------------------------------------------------------------
        'F1　終　了   Fkey(1)
        CntFP.mcntFPintF_FUNC(F終了) = True             '機能キーＯＮ
        CntFP.mcntFPstrL_NAME(F終了) = "F1"             'ラベル名称（左段）
        CntFP.mcntFPstrB_NAME(F終了) = "終了"           'ボタン名称
        CntFP.mcntFPcolBColor(F終了) = Color.LightCoral       'ボタン背景色
        CntFP.mcntFPcolFColor(F終了) = Color.Black            'ボタン前景色
        '------------------------------------------------------------------
        'F3　中　止   Fkey(3)
        CntFP.mcntFPintF_FUNC(F中止) = True             '機能キーＯＮ
        CntFP.mcntFPstrL_NAME(F中止) = "F3"             'ラベル名称（左段）
        CntFP.mcntFPstrB_NAME(F中止) = "中止"             'ボタン名称
        CntFP.mcntFPcolBColor(F中止) = Color.LightPink        'ボタン背景色
        CntFP.mcntFPcolFColor(F中止) = Color.Red              'ボタン前景色
        '------------------------------------------------------------------
        'F12　実　行   Fkey(12)
        CntFP.mcntFPintF_FUNC(F実行) = True             '機能キーＯＮ
        CntFP.mcntFPstrL_NAME(F実行) = "F12"            'ラベル名称（左段）
        CntFP.mcntFPstrB_NAME(F実行) = "実行"             'ボタン名称
        CntFP.mcntFPcolBColor(F実行) = Color.WhiteSmoke     'ボタン背景色
        CntFP.mcntFPcolFColor(F実行) = Color.DarkGreen      'ボタン前景色

        '------------------------------------------------------------------

        For SUBi As Integer = 1 To 24
            ' The loop only covers slots 1–24, so Fkey(0) is never filled. Keys left unset here
            ' keep whatever value mcntFP_Init gave them.
            Fkey(SUBi) = CntFP.mcntFPintF_FUNC(SUBi)                 'ファンクションキー、初期設定
        Next SUBi

        ' The panel is drawn once, after all of the key settings above are in place.
        CntFP.cntsubFP_Disp(1)                                   'ファンクションパネル表示
        '
        Call sub処理開始()

    End Sub
    Private Sub FrmSK2512BA_設定_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Keys.F1 is 112, so subtracting 111 maps F1–F12 to 1–12. For example, F12 (123) becomes
        ' 12, which is F実行.
        If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 Then  'Ｆキー
            CntFP.cntFkey_Down_Chk(e.KeyCode - 111)
        End If
    End Sub
    ''' <summary>
    ''' e is the key number raised by CntFP, and it is compared against the F-key constants.
    ''' </summary>
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down

        Select Case e
            Case F終了
                ' Closing here is the only exit that the function keys provide.
                Me.Close()
            Case F中止
            Case F実行
        End Select
    End Sub
#End Region
#Region "新規作成"
    ''' <summary>
    ''' This is called at the end of Shown, after both panels have been drawn.
    ''' </summary>
    Private Sub sub処理開始()
        '
        gobjPassWord.ShowDialog()     'パスワード入力画面
        'パスワード比較処理
        If gobjPassWord.mintPassWord <> gintIniSuperPassWord Then
            ' The password is compared as a whole number, and on any mismatch the form closes
            ' right after the message box.
            MsgBox("パスワードが違います。処理を終了します。")
            Me.Close()
        End If

    End Sub
#End Region


End Class
