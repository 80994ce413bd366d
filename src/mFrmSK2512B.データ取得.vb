' Builds the report data for the print-range screen gFrmプリント範囲 by running the modal aggregation
' screen gFrm集計明細 twice: a department pass and a product pass. Each pass is configured through
' gPara基本, gPara取得 and gPara明細 before ShowDialog. When a pass is not cancelled, its result is
' passed to subdtbData_To_dtbMain_Syori with a pass number. The code then sorts gdtbMain, sums its
' URKEI columns into gdecUrkeiT and stores the row count in mdecRec_Cnt. A six-step progress bar
' and a status message on gFrmプリント範囲.CntFP follow each stage, and the message is cleared at the
' end.
Imports System.Data.OracleClient

Partial Public Class mFrmSK2512B
    Inherits System.Windows.Forms.Form

#Region "部品変数設定"
#End Region
#Region "各回収率の計算"
    ''' <summary>
    ''' Runs two modal aggregation passes, departments then products, then sorts gdtbMain and totals
    ''' its URKEI columns. Returns False if either pass is cancelled, and every later step is then
    ''' skipped. With no rows it shows message 15 and returns False, and mdecRec_Cnt is 0.
    ''' </summary>
    Private Function Fncデータ取得実行() As Boolean '各一括区分の集計処理
        Dim strSORT_Key As String
        Dim blnReturn As Boolean
        Dim intI As Integer
        Dim lngFrom As Long
        Dim lngTo As Long

        ' This is a DataView sort string, so gdtbMain must contain SUB and BUMON columns. Rows are
        ' ordered ascending by SUB, then by BUMON.
        strSORT_Key = " SUB , BUMON "
        blnReturn = True

        'データ取得中
        With gobjCommDB
            ' The "fetching" message is placed on the panel only when message 37 is found.
            ' Otherwise the panel keeps its current text.
            If .FncGET_MSG(37, 37) = True Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        End With
        '
        '日数再計算
        gintDateSA = CInt(DateDiff(DateInterval.Day, CDate(gFrmプリント範囲.txt年月日２From.Text), CDate(gFrmプリント範囲.txt年月日２To.Text)) + 1)
        '
        gFrmプリント範囲.CntFP.mcntFPintPbar(0) = 6         'ステータスバー全体数
        ' The bar total is 6, and the step numbers 2–6 set below mark the department pass, the
        ' product pass, sorting, totalling and completion.
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 1         'ステータスバー現在数
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)   'ステータスバー表示
        '
        mdecRec_Cnt = 0

        ' Both tables are emptied before either pass, so running this again does not add to the
        ' previous result.
        gdtbMain.Clear()
        gdtbBumon_Sub.Clear()
        '
        If blnReturn = True Then   ''部門別レコード作成
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 2         'ステータスバー現在数
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)   'ステータスバー表示


            With gFrm集計明細
                '集計明細
                .subPara_new()                  '明細項目設定（パラメータ）

                ' The same settings are repeated in the second pass because subPara_new resets the
                ' parameters of the shared screen.
                .gintDataTableNo = 1  　　　　  'データテーブル初期化（集計）
                .gintBaraType = 0               'バラデータタイプ
                .gblnFrmDisp = True             '画面表示する
                .gintTanaDate = 0               '棚卸時点の日付 = [0=なし] other=日付
                .gblnTanaJanFlag = False        '棚卸時点のJANコード = [False=なし] True=棚卸時点のJANコード

                ' Department is group 0 and per-day is group 1 for this pass.
                .gPara基本(6).intGroup = 0      '明細項目設定（部門）
                .gPara基本(30).intGroup = 1     '明細項目設定（日付毎）

                .gPara取得(51).blnGetFlag = True '回収率ｸﾞﾗﾌ
                .gPara明細(4).blnGetFlag = True     '明細項目設定（数量）
                .gPara明細(3).blnGetFlag = True     '明細項目設定（原価金額）
                .gPara明細(7).blnGetFlag = True     '明細項目設定（売価金額）
                .gPara明細(11).blnGetFlag = True    '明細項目設定（粗利額）

                sub集計明細_共通項目作成()           '明細項目設定（組み込み分）
                ' The text, such as yyyy/MM/dd, becomes an eight-digit Long once the slashes are
                ' removed. Empty or non-numeric text makes CLng throw.
                lngFrom = CLng(Replace(gFrmプリント範囲.txt年月日２From.Text, "/", ""))
                lngTo = CLng(Replace(gFrmプリント範囲.txt年月日２To.Text, "/", ""))

                '商品選択が指定されていない場合に日付を設定
                If gudt項目Data(21).mintFlag = 1 Then
                    ' The date filter is applied only when gudt項目Data(21).mintFlag is 1, and it is
                    ' skipped when the range is fully open (From 0 and To 99999999 or more).
                    If lngFrom = 0 And lngTo >= 99999999 Then
                    Else
                        .gPara基本(1).blnWhereFlag = True
                        .gPara基本(1).lngFrom = lngFrom
                        .gPara基本(1).lngTo = lngTo
                    End If
                End If
                ' ShowDialog blocks until the aggregation screen closes, so gblnCancel is read
                ' only after it has finished.
                .ShowDialog()       '呼び出し

                If .gblnCancel = False Then                             'データテーブル３作成
                    ' Pass number 0 marks the department result, and the second pass below uses 1.
                    subdtbData_To_dtbMain_Syori(0)                       'データテーブル１からデータテーブル３作成
                Else
                    ' A cancel leaves blnReturn False, which skips the product pass, sorting and
                    ' totalling, and the function returns False.
                    blnReturn = False       'フラグ追加
                End If

            End With
        End If

        '
        If blnReturn = True Then   ''商品別レコード作成
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 3         'ステータスバー現在数
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)   'ステータスバー表示


            With gFrm集計明細
                '集計明細
                .subPara_new()                  '明細項目設定（パラメータ）

                .gintDataTableNo = 1  　　　　  'データテーブル初期化（集計）
                .gintBaraType = 0               'バラデータタイプ
                .gblnFrmDisp = True             '画面表示する
                .gintTanaDate = 0               '棚卸時点の日付 = [0=なし] other=日付
                .gblnTanaJanFlag = False        '棚卸時点のJANコード = [False=なし] True=棚卸時点のJANコード
                '
                sub集計明細_共通項目作成()          '明細項目設定（組み込み分）
                '
                .gPara基本(6).intGroup = 0     '明細項目設定（部門）
                ' In this pass the group settings come after sub集計明細_共通項目作成, so they take
                ' precedence over anything that routine sets for these entries.
                .gPara基本(30).intGroup = 1  　　'明細項目設定（商品）
                .gPara基本(1).blnWhereFlag = True
                .gPara基本(1).lngFrom = CLng(Replace(gFrmプリント範囲.txt日付From.Text, "/", ""))
                ' From and To are both read from txt日付From, which limits this pass to that single
                ' date.
                .gPara基本(1).lngTo = CLng(Replace(gFrmプリント範囲.txt日付From.Text, "/", ""))


                ' Item 41 and items 1 and 7–12 are requested. Items 1 and 7–10 use intTotal41 = 1,
                ' and items 11 and 12 use −1.
                .gPara取得(41).blnGetFlag = True '各日立ち売数、商品数、点数
                .gPara取得(1).blnGetFlag = True
                .gPara取得(1).intTotal41 = 1
                .gPara取得(7).blnGetFlag = True
                .gPara取得(7).intTotal41 = 1
                .gPara取得(8).blnGetFlag = True
                .gPara取得(8).intTotal41 = 1
                .gPara取得(9).blnGetFlag = True
                .gPara取得(9).intTotal41 = 1
                .gPara取得(10).blnGetFlag = True
                .gPara取得(10).intTotal41 = 1
                .gPara取得(11).blnGetFlag = True
                .gPara取得(11).intTotal41 = -1
                .gPara取得(12).blnGetFlag = True
                .gPara取得(12).intTotal41 = -1

                .gPara明細(3).blnGetFlag = True     '明細項目設定（原価金額）

                .ShowDialog()       '呼び出し

                If .gblnCancel = False Then                             'データテーブル３作成
                    subdtbData_To_dtbMain_Syori(1)                       'データテーブル１からデータテーブル３作成
                Else
                    blnReturn = False       'フラグ追加
                End If


            End With

        End If

        If blnReturn = True Then   'ソーティング
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 4         'ステータスバー現在数
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)   'ステータスバー表示
            'ソート
            Dim dv As DataView
            Dim dt As DataTable
            Dim Row As DataRowView
            ' Sorting goes through DefaultView, and the sorted rows are imported into a
            ' schema-only Clone. gdtbMain is then replaced by the new table, so later code reads
            ' rows in SUB, BUMON order.
            dv = gdtbMain.DefaultView
            dt = gdtbMain.Clone()
            dv.Sort = strSORT_Key
            For Each Row In dv
                dt.ImportRow(Row.Row)
            Next
            ' The old table is cleared before the reference is replaced, so any other reference to
            ' it now sees no rows.
            gdtbMain.Clear()
            gdtbMain = dt

        End If
        '
        ''金額の設定
        If blnReturn = True Then   '

            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 5         'ステータスバー現在数
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)   'ステータスバー表示
            '総売上高

            Dim dr As DataRow
            ' All eight totals are reset first, so a rerun does not add onto the previous figures.
            For intI = 0 To 7
                gdecUrkeiT(intI) = 0
            Next
            For intI = 0 To gdtbMain.Rows.Count - 1
                dr = gdtbMain.Rows(intI)
                With dr
                    ' CDec throws on a DBNull cell, so every row needs non-null URKEI0–URKEI7
                    ' values. For example, two rows with URKEI0 of 100 and 250 give gdecUrkeiT(0)
                    ' = 350.
                    gdecUrkeiT(0) += CDec(dr.Item("URKEI0"))
                    gdecUrkeiT(1) += CDec(dr.Item("URKEI1"))
                    gdecUrkeiT(2) += CDec(dr.Item("URKEI2"))
                    gdecUrkeiT(3) += CDec(dr.Item("URKEI3"))
                    gdecUrkeiT(4) += CDec(dr.Item("URKEI4"))
                    gdecUrkeiT(5) += CDec(dr.Item("URKEI5"))
                    gdecUrkeiT(6) += CDec(dr.Item("URKEI6"))
                    gdecUrkeiT(7) += CDec(dr.Item("URKEI7"))
                End With
            Next
        End If
        '
        If blnReturn = True Then   ''正常終了
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 6         'ステータスバー現在数
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)   'ステータスバー表示
            '
            mdecRec_Cnt = gdtbMain.Rows.Count   '作成レコード数
            '
            If mdecRec_Cnt = 0 Then             '対象レコード無し
                blnReturn = False
                '
                With gobjCommDB
                    ' On an empty result, focus moves to the store field when it is enabled and to
                    ' the date field otherwise, and the bar resets to 0. Both happen only when
                    ' message 15 can be read.
                    If .FncGET_MSG(15, 15) = True Then
                        MsgBox(.mstrMsg_1)
                        '
                        If gFrmプリント範囲.txt店舗From.Enabled = True Then
                            gFrmプリント範囲.txt店舗From.Focus()                    '店舗項目にフォーカスセット
                        Else
                            gFrmプリント範囲.txt日付From.Focus()                    '日付項目にフォーカスセット
                        End If
                        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 0         'ステータスバー現在数
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)   'ステータスバー表示
                    End If

                End With
            Else
                '
                gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 6         'ステータスバー現在数
                gFrmプリント範囲.CntFP.cntsubFP_Disp(6)   'ステータスバー表示
            End If
        End If
        '
        gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        gFrmプリント範囲.CntFP.Refresh()
        Return blnReturn
    End Function

#End Region

End Class
