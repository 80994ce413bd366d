' Ranks the rows of the shared table gdtbMain on two chosen measures and places each row in one of
' sixteen zones that cross the two ranks. sub条件把握 copies the option buttons and the two percentage
' boxes of gFrmプリント範囲 into shared globals. subたてランク処理 then writes T_RANKU using gintRbn1_Type, and
' subよこランク処理 writes Y_RANKU using gintRbn3_Type. Each pass sorts gdtbMain descending on its
' measure, replaces gdtbMain with a sorted copy, and walks the rows, comparing a running total or
' position with cut points at A% and B% of a precomputed grand total. subランクアイテム数 reads both rank
' columns, writes ZONE and counts rows per zone, so it needs both rank passes to have run first.
Partial Public Class mFrmSK2512B
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the choices on gFrmプリント範囲 into the globals the rank passes read: gintRbn1_Type and
    ''' gintRbn3_Type pick the measure (1 to 8), gintRbn2_Type picks the period, and gintRank_A and
    ''' gintRank_B give the two cut percentages. If more than one button in a group is checked, the
    ''' last test wins.
    ''' </summary>
    Private Sub sub条件把握()

        ' The types are reset so a group with nothing checked leaves 0, while gstrNameT and
        ' gstrNameY are not reset and keep their earlier text in that case.
        gintRbn1_Type = 0
        gintRbn2_Type = 0
        gintRbn3_Type = 0

        With gFrmプリント範囲

            '計量・売上
            If .rbn1_1.Checked = True Then
                gintRbn1_Type = 1               '計量件数
                gstrNameT = .rbn1_1.Text
            End If
            If .rbn1_2.Checked = True Then
                gintRbn1_Type = 2               '計量売上 
                gstrNameT = .rbn1_2.Text
            End If
            If .rbn1_3.Checked = True Then
                gintRbn1_Type = 3               'F素材件数
                gstrNameT = .rbn1_3.Text
            End If
            If .rbn1_4.Checked = True Then
                gintRbn1_Type = 4               'F素材売上
                gstrNameT = .rbn1_4.Text
            End If
            If .rbn1_5.Checked = True Then
                gintRbn1_Type = 5               '総件数
                gstrNameT = .rbn1_5.Text
            End If
            If .rbn1_6.Checked = True Then
                gintRbn1_Type = 6               '総売上
                gstrNameT = .rbn1_6.Text
            End If
            If .rbn1_7.Checked = True Then
                gintRbn1_Type = 7               'F素材率
                gstrNameT = .rbn1_7.Text
            End If
            If .rbn1_8.Checked = True Then
                gintRbn1_Type = 8               'F素材金額
                gstrNameT = .rbn1_8.Text
            End If


            '現時点
            If .rbn2_1.Checked = True Then
                gintRbn2_Type = 1               '現時点
            End If
            If .rbn2_2.Checked = True Then
                gintRbn2_Type = 2               '１ヵ月前
            End If
            If .rbn2_3.Checked = True Then
                gintRbn2_Type = 3               '２ヵ月前
            End If
            If .rbn2_4.Checked = True Then
                gintRbn2_Type = 4               '３ヵ月前
            End If
            If .rbn2_5.Checked = True Then
                gintRbn2_Type = 5               '前年
            End If
            If .rbn2_6.Checked = True Then
                gintRbn2_Type = 6               '前年１ヵ月前
            End If
            If .rbn2_7.Checked = True Then
                gintRbn2_Type = 7               '前年２ヵ月前
            End If
            If .rbn2_8.Checked = True Then
                gintRbn2_Type = 8               '前年３ヵ月前
            End If

            '前月比較
            If .rbn3_1.Checked = True Then
                gintRbn3_Type = 1               '計量件数
                gstrNameY = .rbn3_1.Text
            End If
            If .rbn3_2.Checked = True Then
                gintRbn3_Type = 2               '計量売上 
                gstrNameY = .rbn3_2.Text
            End If
            If .rbn3_3.Checked = True Then
                gintRbn3_Type = 3               'F素材件数
                gstrNameY = .rbn3_3.Text
            End If
            If .rbn3_4.Checked = True Then
                gintRbn3_Type = 4               'F素材売上
                gstrNameY = .rbn3_4.Text
            End If
            If .rbn3_5.Checked = True Then
                gintRbn3_Type = 5               '総件数
                gstrNameY = .rbn3_5.Text
            End If
            If .rbn3_6.Checked = True Then
                gintRbn3_Type = 6               '総売上
                gstrNameY = .rbn3_6.Text
            End If
            If .rbn3_7.Checked = True Then
                gintRbn3_Type = 7               'F素材率
                gstrNameY = .rbn3_7.Text
            End If
            If .rbn3_8.Checked = True Then
                gintRbn3_Type = 8               'F素材金額
                gstrNameY = .rbn3_8.Text
            End If
          
            'ランクＡ％ＩＮＴ
            gintRank_A = CInt(.txt委託From.Text)
            ' CInt throws on text that is not a number, such as an empty box, and rounds decimals
            ' to the nearest whole with halves going to even, so 70.5 becomes 70 and 71.5 becomes
            ' 72.
            gintRank_B = CInt(.txt委託To.Text)
        End With

    End Sub


    '------------------------------------------------------------------------------------------------
    '機能      :ランク処理を行います（たて）
    '
    '引数      :なし
    '
    '戻り値    :なし
    '
    '機能説明  :ランク処理を行います。
    '           
    '備考      :
    '------------------------------------------------------------------------------------------------
    Private Sub subたてランク処理()

        ' wk_dec holds the current row's value, wk_dec比較 the running total (or position count for
        ' type 7), Work_dec the grand total of the chosen measure, and s_ritu and u_ritu the cut
        ' points at A% and B% of it.
        Dim wk_dec As Decimal
        Dim wk_dec比較 As Decimal
        Dim Work_dec As Decimal
        Dim u_ritu As Decimal
        Dim s_ritu As Decimal
        Dim i As Integer
        Dim pri As Integer
        Dim dinsu As Integer
        Dim dtbMainbk As DataTable
        Dim drowMain As DataRow
        Dim strSORT_Key As String = ""

        '計算用変数セット
        pri = gintRank_A
        ' With A below B the bands come in order: rank 3 up to A%, rank 2 from A% to B%, rank 1
        ' beyond.
        dinsu = gintRank_B

        '条件切り換え
        Select Case gintRbn1_Type
            ' Each measure sorts descending on its own column, with the paired column breaking
            ' ties, and takes its matching grand total; a type of 0 matches no case, leaving the
            ' sort key empty and Work_dec 0.
            Case Is = 1 '計量件数 
                strSORT_Key = " U_KOSU DESC , U_URKEI DESC　"
                Work_dec = gdecTU_Kosu
            Case Is = 2 '計量売上
                strSORT_Key = " U_URKEI DESC , U_KOSU DESC "
                Work_dec = gdecTU_URkei
            Case Is = 3 'F素材件数 
                strSORT_Key = " S_KOSU DESC , S_UKEI DESC "
                Work_dec = gdecTS_Kosu
            Case Is = 4 'F素材売上
                strSORT_Key = " S_UKEI DESC , S_KOSU DESC "
                Work_dec = gdecTS_Ukei
            Case Is = 5  '総件数
                strSORT_Key = " Z_KOSU DESC , Z_UKEI DESC "
                Work_dec = gdecTZ_Kosu
            Case Is = 6 '総売上
                strSORT_Key = " Z_UKEI DESC , Z_KOSU DESC "
                Work_dec = gdecTZ_Ukei
            Case Is = 7 'F素材率
                strSORT_Key = " A_RITU DESC , A_KIN  DESC "
                Work_dec = gdecTA_ritu
            Case Is = 8 'F素材売上率
                strSORT_Key = " A_KIN  DESC　, A_RITU DESC "
                Work_dec = gdecTA_kin
        End Select

        '％位置計算(上)
        s_ritu = Work_dec * pri / 100
        '％位置計算(下)
        u_ritu = Work_dec * dinsu / 100

        ' Sorting the default view and importing its rows into an empty clone gives a table whose
        ' physical row order is the sort order, which the index loop below needs for the running
        ' total.
        Dim dtvMainSort As DataView = gdtbMain.DefaultView
        dtbMainbk = gdtbMain.Clone
        '
        '================================================================
        ' 設定されたソート順にデータコピー
        '================================================================
        '
        dtvMainSort.Sort = strSORT_Key
        For Each mrow As DataRowView In dtvMainSort
            dtbMainbk.ImportRow(mrow.Row)
        Next

        ' Clear must follow the import, since it empties the table the view reads; ImportRow has
        ' already copied every row with all its column values into dtbMainbk, which gdtbMain then
        ' refers to.
        gdtbMain.Clear()
        gdtbMain = dtbMainbk
        '
        wk_dec = 0.0
        wk_dec比較 = 0.0

        ' With a type of 1 to 8, wk_dec is set on every row; with type 0 no case matches, wk_dec
        ' stays 0, and every row gets rank 0.
        For i = 0 To gdtbMain.Rows.Count - 1
            drowMain = gdtbMain.Rows(i)
            '
            Select Case gintRbn1_Type
                Case Is = 1 '計量件数 
                    wk_dec = drowMain("U_KOSU")
                Case Is = 2 '計量売上
                    wk_dec = drowMain("U_URKEI")
                Case Is = 3 'F素材件数 
                    wk_dec = drowMain("S_KOSU")
                Case Is = 4 'F素材売上
                    wk_dec = drowMain("S_UKEI")
                Case Is = 5  '総件数
                    wk_dec = drowMain("Z_KOSU")
                Case Is = 6 '総売上
                    wk_dec = drowMain("Z_UKEI")
                Case Is = 7 'F素材率
                    wk_dec = drowMain("A_RITU")
                Case Is = 8 'F素材売上率
                    wk_dec = drowMain("A_KIN")
            End Select

            'レコードが0件の場合
            If wk_dec = 0 Then
                ' A zero value gets rank 0 and adds nothing to the running total or position
                ' count; with the descending sort these rows come after all positive ones.
                drowMain("T_RANKU") = 0    'ＩＮＴ型
            Else
                '計量件数 or 計量売上 or F素材件数 or F素材売上 or  総件数 or  総売上
                If gintRbn1_Type <> 7 Then
                    ' Example: total 1000, A 70 and B 90 give cut points 700 and 900; sorted
                    ' values 400, 250, 150, 100, 100 run to 400 and 650 (rank 3), 800 (rank 2),
                    ' then 900 and 1000 (rank 1, because the tests are strict less-than).
                    wk_dec比較 = wk_dec比較 + wk_dec
                    If wk_dec比較 < s_ritu Then
                        drowMain("T_RANKU") = 3     'ＩＮＴ型
                    ElseIf wk_dec比較 < u_ritu Then
                        drowMain("T_RANKU") = 2     'ＩＮＴ型
                    Else
                        drowMain("T_RANKU") = 1     'ＩＮＴ型
                    End If
                Else
                    ' For type 7 the position among nonzero rows is compared with Work_dec taken
                    ' as a count: with Work_dec 50, A 80 and B 90, the limits are 5 and 10, so
                    ' positions 1 to 4 get 3, 5 to 9 get 2, and 10 on get 1.
                    wk_dec比較 = wk_dec比較 + 1
                    If Work_dec - u_ritu > wk_dec比較 Then
                        drowMain("T_RANKU") = 3     'ＩＮＴ型
                    ElseIf Work_dec - s_ritu > wk_dec比較 Then
                        drowMain("T_RANKU") = 2     'ＩＮＴ型
                    Else
                        drowMain("T_RANKU") = 1     'ＩＮＴ型
                    End If
                End If

            End If

        Next
    End Sub
    '------------------------------------------------------------------------------------------------
    '機能      :ランク処理を行います（よこ）
    '
    '引数      :なし
    '
    '戻り値    :なし
    '
    '機能説明  :ランク処理を行います。
    '           
    '備考      :
    '------------------------------------------------------------------------------------------------
    Private Sub subよこランク処理()

        ' Same ranking as subたてランク処理, but driven by gintRbn3_Type and written to Y_RANKU, using
        ' the same gintRank_A and gintRank_B cut points.
        Dim wk_dec As Decimal
        Dim wk_dec比較 As Decimal
        Dim Work_dec As Decimal
        Dim u_ritu As Decimal
        Dim s_ritu As Decimal
        Dim i As Integer
        Dim pri As Integer
        Dim dinsu As Integer
        Dim dtbMainbk As DataTable
        Dim drowMain As DataRow
        Dim strSORT_Key As String = ""

        '計算用変数セット
        pri = gintRank_A
        dinsu = gintRank_B

        ' 分類No条件（始まり）
        Select Case gintRbn3_Type
            Case Is = 1 '計量件数 
                strSORT_Key = " U_KOSU DESC , U_URKEI DESC　"
                Work_dec = gdecTU_Kosu
            Case Is = 2 '計量売上
                strSORT_Key = " U_URKEI DESC , U_KOSU DESC "
                Work_dec = gdecTU_URkei
            Case Is = 3 'F素材件数 
                strSORT_Key = " S_KOSU DESC , S_UKEI DESC "
                Work_dec = gdecTS_Kosu
            Case Is = 4 'F素材売上
                strSORT_Key = " S_UKEI DESC , S_KOSU DESC "
                Work_dec = gdecTS_Ukei
            Case Is = 5 '総件数
                strSORT_Key = " Z_KOSU DESC , Z_UKEI DESC "
                Work_dec = gdecTZ_Kosu
            Case Is = 6 '総売上
                strSORT_Key = " Z_UKEI DESC , Z_KOSU DESC "
                Work_dec = gdecTZ_Ukei
            Case Is = 7 'F素材率
                strSORT_Key = " A_RITU DESC , A_KIN DESC  "
                Work_dec = gdecTA_ritu
            Case Is = 8 'F素材売上率
                strSORT_Key = " A_KIN  DESC　, A_RITU DESC "
                Work_dec = gdecTA_kin
        End Select

        '％位置計算(上)
        s_ritu = Work_dec * pri / 100
        '％位置計算(下)
        u_ritu = Work_dec * dinsu / 100

        ' Re-sorting by the horizontal measure reorders the rows again; a T_RANKU already set on a
        ' row travels with it through ImportRow.
        Dim dtvMainSort As DataView = gdtbMain.DefaultView
        dtbMainbk = gdtbMain.Clone
        '
        '================================================================
        ' 設定されたソート順にデータコピー
        '================================================================
        '
        dtvMainSort.Sort = strSORT_Key
        For Each mrow As DataRowView In dtvMainSort
            dtbMainbk.ImportRow(mrow.Row)
        Next

        gdtbMain.Clear()
        ' Anything still holding the table gdtbMain referred to before this line now sees an empty
        ' table.
        gdtbMain = dtbMainbk
        '
        wk_dec = 0.0
        wk_dec比較 = 0.0

        '
        For i = 0 To gdtbMain.Rows.Count - 1

            drowMain = gdtbMain.Rows(i)

            Select Case gintRbn3_Type
                Case Is = 1 '計量件数 
                    wk_dec = drowMain("U_KOSU")
                Case Is = 2 '計量売上
                    wk_dec = drowMain("U_URKEI")
                Case Is = 3 'F素材件数 
                    wk_dec = drowMain("S_KOSU")
                Case Is = 4 'F素材売上
                    wk_dec = drowMain("S_UKEI")
                Case Is = 5 '総件数
                    wk_dec = drowMain("Z_KOSU")
                Case Is = 6 '総売上
                    wk_dec = drowMain("Z_UKEI")
                Case Is = 7 'F素材率
                    wk_dec = drowMain("A_RITU")
                Case Is = 8 'F素材売上率
                    wk_dec = drowMain("A_KIN")
            End Select

            'レコードが0件の場合
            If wk_dec = 0 Then
                drowMain("Y_RANKU") = 0        'ＩＮＴ型
            Else
                '計量件数 or 計量売上 or F素材件数 or F素材売上 or  総件数 or  総売上
                If gintRbn3_Type <> 7 Then
                    ' Each row's rank depends on how far the rows sorted before it, plus itself,
                    ' have carried the running total toward the grand total.
                    wk_dec比較 = wk_dec比較 + wk_dec
                    If wk_dec比較 < s_ritu Then
                        drowMain("Y_RANKU") = 3 'ＩＮＴ型
                    ElseIf wk_dec比較 < u_ritu Then
                        drowMain("Y_RANKU") = 2 'ＩＮＴ型
                    Else
                        drowMain("Y_RANKU") = 1 'ＩＮＴ型
                    End If
                Else
                    ' As in the vertical pass, the earliest positions get Y_RANKU 3 and later ones 1. With
                    ' Work_dec 100, A 70 and B 90, positions 1 to 9 get 3, 10 to 29 get 2, and 30 on get 1.
                    wk_dec比較 = wk_dec比較 + 1
                    If Work_dec - u_ritu > wk_dec比較 Then
                        drowMain("Y_RANKU") = 3 'ＩＮＴ型
                    ElseIf Work_dec - s_ritu > wk_dec比較 Then
                        drowMain("Y_RANKU") = 2 'ＩＮＴ型
                    Else
                        drowMain("Y_RANKU") = 1 'ＩＮＴ型
                    End If
                End If

            End If

        Next
    End Sub

    ''' <summary>
    ''' Combines each row's T_RANKU and Y_RANKU into a ZONE of (3 - T_RANKU) * 4 + (3 - Y_RANKU) + 1
    ''' and counts rows per zone: T 3 with Y 3 gives 1, T 2 with Y 1 gives 7, and T 0 with Y 0 gives
    ''' 16.
    ''' </summary>
    Private Sub subランクアイテム数()

        Dim i As Integer

        'ランク毎のレコード件数のクリア
        For i = 1 To 16
            ' Only slots 1 to 16 are cleared and used; slot 0 is left as it was.
            gintZone_Count(i) = 0
        Next

        'ランク毎のレコード件数のカウント集計
        For i = 0 To gdtbMain.Rows.Count - 1
            Dim drowMain As DataRow = gdtbMain.Rows(i)
            ' A DBNull in either rank column cannot convert to Integer and throws, so every row
            ' must have been ranked by both passes.
            Dim wk_Tate As Integer = drowMain("T_RANKU")    'ＩＮＴ型
            Dim wk_Yoko As Integer = drowMain("Y_RANKU")    'ＩＮＴ型

            ' A rank outside 0 to 3 matches no case, so the row keeps whatever ZONE it had and is
            ' not counted.
            Select Case wk_Tate
                Case Is = 3
                    Select Case wk_Yoko
                        Case Is = 3
                            drowMain.Item("ZONE") = 1
                            gintZone_Count(1) = gintZone_Count(1) + 1
                        Case Is = 2
                            drowMain.Item("ZONE") = 2
                            gintZone_Count(2) = gintZone_Count(2) + 1
                        Case Is = 1
                            drowMain.Item("ZONE") = 3
                            gintZone_Count(3) = gintZone_Count(3) + 1
                        Case Is = 0
                            drowMain.Item("ZONE") = 4
                            gintZone_Count(4) = gintZone_Count(4) + 1
                    End Select
                Case Is = 2
                    '
                    Select Case wk_Yoko
                        Case Is = 3
                            drowMain.Item("ZONE") = 5
                            gintZone_Count(5) = gintZone_Count(5) + 1
                        Case Is = 2
                            drowMain.Item("ZONE") = 6
                            gintZone_Count(6) = gintZone_Count(6) + 1
                        Case Is = 1
                            drowMain.Item("ZONE") = 7
                            gintZone_Count(7) = gintZone_Count(7) + 1
                        Case Is = 0
                            drowMain.Item("ZONE") = 8
                            gintZone_Count(8) = gintZone_Count(8) + 1
                    End Select
                Case Is = 1
                    '
                    Select Case wk_Yoko
                        Case Is = 3
                            drowMain.Item("ZONE") = 9
                            gintZone_Count(9) = gintZone_Count(9) + 1
                        Case Is = 2
                            drowMain.Item("ZONE") = 10
                            gintZone_Count(10) = gintZone_Count(10) + 1
                        Case Is = 1
                            drowMain.Item("ZONE") = 11
                            gintZone_Count(11) = gintZone_Count(11) + 1
                        Case Is = 0
                            drowMain.Item("ZONE") = 12
                            gintZone_Count(12) = gintZone_Count(12) + 1
                    End Select
                Case Is = 0
                    '
                    Select Case wk_Yoko
                        Case Is = 3
                            drowMain.Item("ZONE") = 13
                            gintZone_Count(13) = gintZone_Count(13) + 1
                        Case Is = 2
                            drowMain.Item("ZONE") = 14
                            gintZone_Count(14) = gintZone_Count(14) + 1
                        Case Is = 1
                            drowMain.Item("ZONE") = 15
                            gintZone_Count(15) = gintZone_Count(15) + 1
                        Case Is = 0
                            drowMain.Item("ZONE") = 16
                            gintZone_Count(16) = gintZone_Count(16) + 1
                    End Select
            End Select
        Next
    End Sub
End Class
