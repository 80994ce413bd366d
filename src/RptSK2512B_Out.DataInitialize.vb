' Prepares the report's data when ActiveReports raises DataInitialize. It first runs sub検索条件設定処理,
' then registers unbound fields: six header fields and a detail set made of BUMON plus five fields
' for each suffix 0 through 7. Next it zeroes the counters and selects per-row ruling. It fills
' the header values from global settings and the current time. Finally it sets the preview
' progress bar maximum to mintDetailMax.
Option Strict Off
Option Explicit On

Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document
Imports VB = Microsoft.VisualBasic

Partial Public Class RptSK2512B_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

    ' 罫線制御( TRUE : 行ごとに罫線印字  FALSE : 1行印字後、罫線 )

    Private Sub RptSK2512B_Out_DataInitialize(ByVal sender As Object, _
                                     ByVal e As System.EventArgs) Handles Me.DataInitialize

        '************************************
        '  帳票の各データを定義します。
        '************************************

        ' データ項目の結合

        sub検索条件設定処理()


        'ヘッダの設定
        Me.Fields.Add("PGMID")
        ' The header values assigned later in this method look these fields up by name, so every
        ' one of them is added before any assignment.
        Me.Fields.Add("VER")
        Me.Fields.Add("SEQ")
        Me.Fields.Add("HDATE")
        Me.Fields.Add("TITLE")
        Me.Fields.Add("SUB_KEY")

        'データ部の設定
        Me.Fields.Add("BUMON")
        ' Forty numbered fields follow, five names repeated for each suffix 0 through 7; BUMON and
        ' all forty are only registered here and get no value in this method.
        Me.Fields.Add("URKEI0")
        Me.Fields.Add("LOSS0")
        Me.Fields.Add("SORI0")
        Me.Fields.Add("ZUKEI0")
        Me.Fields.Add("UKEI0")
        Me.Fields.Add("URKEI1")
        Me.Fields.Add("LOSS1")
        Me.Fields.Add("SORI1")
        Me.Fields.Add("ZUKEI1")
        Me.Fields.Add("UKEI1")
        Me.Fields.Add("URKEI2")
        Me.Fields.Add("LOSS2")
        Me.Fields.Add("SORI2")
        Me.Fields.Add("ZUKEI2")
        Me.Fields.Add("UKEI2")
        Me.Fields.Add("URKEI3")
        Me.Fields.Add("LOSS3")
        Me.Fields.Add("SORI3")
        Me.Fields.Add("ZUKEI3")
        Me.Fields.Add("UKEI3")
        Me.Fields.Add("URKEI4")
        Me.Fields.Add("LOSS4")
        Me.Fields.Add("SORI4")
        Me.Fields.Add("ZUKEI4")
        Me.Fields.Add("UKEI4")
        Me.Fields.Add("URKEI5")
        Me.Fields.Add("LOSS5")
        Me.Fields.Add("SORI5")
        Me.Fields.Add("ZUKEI5")
        Me.Fields.Add("UKEI5")
        Me.Fields.Add("URKEI6")
        Me.Fields.Add("LOSS6")
        Me.Fields.Add("SORI6")
        Me.Fields.Add("ZUKEI6")
        Me.Fields.Add("UKEI6")
        Me.Fields.Add("URKEI7")
        Me.Fields.Add("LOSS7")
        Me.Fields.Add("SORI7")
        Me.Fields.Add("ZUKEI7")
        Me.Fields.Add("UKEI7")

        ' データの初期化
        Me.i = 0

        ' The page counter restarts at zero on every DataInitialize, so each run of the report
        ' counts from the beginning.
        Me.mintPage = 0

        ' The row counter is reset together with the page counter, before ruling mode and header
        ' values are set.
        Me.mintGyo = 0

        ' 罫線制御( TRUE : 行ごとに罫線印字  FALSE : 1行印字後、罫線 )
        mbln1LinePrint = True


        ' タイトル
        Me.Fields("TITLE").Value = gHeaderTitle

        'プログラムＩＤ
        Me.Fields("PGMID").Value = gstrPGMID

        'バージョン
        Me.Fields("VER").Value = gstrVER

        'SEQ
        Me.Fields("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#######0")

        '印刷日時
        Me.Fields("HDATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")

        ' プレビュー画面のプログレスバーの最大値を明細ブロックの最大行数にする
        gcntFP.mcntFPintPbar(0) = mintDetailMax

    End Sub


End Class
