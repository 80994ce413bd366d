' Builds the rows that describe the print-range search conditions for this report, reading the
' current state of the shared form gFrmプリント範囲. Sub検索条件格納 walks item slots 1 through 23 of that
' form's gudt項目Data, and for each slot whose flag, visibility or store setting qualifies it,
' appends a row to the caller's DataTable. Each row carries the item's mintPosY, its name with
' asterisks removed, and the From/To text of that slot's form text boxes or a fixed 自由選択 marker,
' plus a flag copied from the item. The caller supplies both the table and a running counter. The
' form must therefore be filled in before the call, and the table must already define the POSY,
' NAME, FROM, TO and TOFLAG columns, since DataRow.Item throws for an unknown column name.
Partial Public Class RptSK2512B_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

    ''' <summary>
    ''' Appends condition rows to dtbTitle and adds one to intJ for every row appended, so on return
    ''' intJ equals its entry value plus the rows added. For example, suppose intJ enters as 3,
    ''' gintIni処理店舗 is 99999, lbl年月 is hidden, and only slots 4 and 5 have mintFlag = 1. Then two
    ''' rows are added and intJ leaves as 5. Rows are added in slot order and existing rows of
    ''' dtbTitle are left untouched. ByRef on the table is not needed for the rows to reach the
    ''' caller, because DataTable is a reference type, and the table itself is never replaced here.
    ''' </summary>
    Private Sub Sub検索条件格納(ByRef dtbTitle As DataTable, ByRef intJ As Integer)

        ' Reused for every row; each NewRow call yields a fresh row, so values assigned for one
        ' slot do not carry into the next.
        Dim dtrTitle As DataRow
        ' Serves both as the loop counter and as the index into gudt項目Data, so Case n always reads
        ' item n and the text boxes paired with it.
        Dim intI As Integer

        ' The bound 23 matches the last Case, so gudt項目Data must have an entry at every index from
        ' 1 to 23 that a taken branch reads.
        For intI = 1 To 23
            ' Inside the With, members starting with a dot refer to gFrmプリント範囲; lines that name
            ' the form explicitly reach the same object.
            With gFrmプリント範囲
                ' Each Case ties one slot number to its own pair of text boxes; the slot number,
                ' not the textual order of the cases, decides which boxes are read.
                Select Case intI
                    Case 1  '店舗
                        ' Slot 1 is added when its flag is 1 or whenever gintIni処理店舗 differs from
                        ' 99999, so a non-99999 setting forces this row regardless of the flag.
                        ' The two Ifs for slot 1 are independent: with gintIni処理店舗 = 5 and
                        ' mintFlag = 10, both this row and the 自由選択 row below are added, and intJ
                        ' rises by 2.
                        If .gudt項目Data(intI).mintFlag = 1 Or gintIni処理店舗 <> 99999 Then
                            intJ = intJ + 1
                            ' NewRow only creates a row with the table's schema; it is not part of
                            ' dtbTitle until Rows.Add, and any column left unassigned keeps its
                            ' column default (DBNull unless a DefaultValue is set).
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            ' Replace strips every asterisk from the stored name, e.g. "A*B*"
                            ' becomes "AB"; the item's mstrName itself is not altered, since
                            ' strings are immutable.
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = gFrmプリント範囲.txt店舗From.Text
                            ' TO and TOFLAG are written only when gintIni処理店舗 is 99999; otherwise
                            ' the row carries FROM alone and the other two columns keep their
                            ' defaults.
                            If gintIni処理店舗 = 99999 Then
                                dtrTitle.Item("TO") = gFrmプリント範囲.txt店舗To.Text
                                dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            End If
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                        ' A mintFlag of 10 or 11 adds a separate row whose FROM is the literal
                        ' 自由選択 instead of text-box content. Because 10 and 11 are not 1, a slot-1
                        ' range row alongside it can only come from the gintIni処理店舗 condition
                        ' above.
                        If .gudt項目Data(intI).mintFlag = 10 Or .gudt項目Data(intI).mintFlag = 11 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = "自由選択"
                            dtrTitle.Item("TO") = ""
                            ' TOFLAG is forced to 0 rather than copied from mintToTxtFlag, and TO
                            ' is set to an empty string rather than left at the column default.
                            dtrTitle.Item("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 2  '年月
                        ' Slot 2 ignores mintFlag entirely; its row depends only on lbl年月.Visible,
                        ' so it follows the form's current layout rather than the item data.
                        If gFrmプリント範囲.lbl年月.Visible = True Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = gFrmプリント範囲.txt年月From.Text
                            dtrTitle.Item("TO") = gFrmプリント範囲.txt年月To.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 3  '日付
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = gFrmプリント範囲.txt日付From.Text
                            ' TO and TOFLAG are copied only while txt日付To is visible; when it is
                            ' hidden, the date row holds FROM alone and the other two columns stay
                            ' at their defaults.
                            If gFrmプリント範囲.txt日付To.Visible = True Then
                                dtrTitle.Item("TO") = gFrmプリント範囲.txt日付To.Text
                                dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            End If
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 4  '大分類
                        ' Slots 4 through 23 all share this pattern: mintFlag = 1 copies both the
                        ' From and To text boxes and takes TOFLAG from mintToTxtFlag without
                        ' further conditions.
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = gFrmプリント範囲.txt大分類From.Text
                            dtrTitle.Item("TO") = gFrmプリント範囲.txt大分類To.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 5  '分類
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = gFrmプリント範囲.txt分類From.Text
                            dtrTitle.Item("TO") = gFrmプリント範囲.txt分類To.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 6  '部門
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = gFrmプリント範囲.txt部門From.Text
                            dtrTitle.Item("TO") = gFrmプリント範囲.txt部門To.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                        ' Slots 6, 7, 8 and 19, besides slot 1, also turn mintFlag 10 or 11 into a
                        ' 自由選択 row. Since a flag cannot equal 1 and 10 or 11 at once, every slot
                        ' other than 1 yields at most one row per call.
                        If .gudt項目Data(intI).mintFlag = 10 Or .gudt項目Data(intI).mintFlag = 11 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = "自由選択"
                            dtrTitle.Item("TO") = ""
                            dtrTitle.Item("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 7  '仕入先
                        ' Slot 7 mirrors slot 6: a range row for flag 1, a 自由選択 row for flag 10 or
                        ' 11, and nothing for any other value such as 0.
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = gFrmプリント範囲.txt仕入先From.Text
                            dtrTitle.Item("TO") = gFrmプリント範囲.txt仕入先To.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                        If .gudt項目Data(intI).mintFlag = 10 Or .gudt項目Data(intI).mintFlag = 11 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = "自由選択"
                            dtrTitle.Item("TO") = ""
                            dtrTitle.Item("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 8  'メーカー
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = gFrmプリント範囲.txtメーカーFrom.Text
                            dtrTitle.Item("TO") = gFrmプリント範囲.txtメーカーTo.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                        ' Same 自由選択 handling as slots 6 and 7, so slot 8 also adds at most one
                        ' row.
                        If .gudt項目Data(intI).mintFlag = 10 Or .gudt項目Data(intI).mintFlag = 11 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = "自由選択"
                            dtrTitle.Item("TO") = ""
                            dtrTitle.Item("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 9  '商品
                        ' Slots 9 through 18 have no 自由選択 branch, so a mintFlag of 10 or 11 on any
                        ' of them adds no row and leaves intJ unchanged.
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = gFrmプリント範囲.txt商品From.Text
                            dtrTitle.Item("TO") = gFrmプリント範囲.txt商品To.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 10 '得意先
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = gFrmプリント範囲.txt得意先From.Text
                            dtrTitle.Item("TO") = gFrmプリント範囲.txt得意先To.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 11 '担当者
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = gFrmプリント範囲.txt担当者From.Text
                            dtrTitle.Item("TO") = gFrmプリント範囲.txt担当者To.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 12 'クラス
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = gFrmプリント範囲.txtクラスFrom.Text
                            dtrTitle.Item("TO") = gFrmプリント範囲.txtクラスTo.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 13 '委託区分
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = gFrmプリント範囲.txt委託From.Text
                            dtrTitle.Item("TO") = gFrmプリント範囲.txt委託To.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 14 'レポート区分
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = gFrmプリント範囲.txtレポートFrom.Text
                            dtrTitle.Item("TO") = gFrmプリント範囲.txtレポートTo.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 15
                        ' Slot 15 reads the txtレジ From and To boxes under the same flag-1 rule.
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = gFrmプリント範囲.txtレジFrom.Text
                            dtrTitle.Item("TO") = gFrmプリント範囲.txtレジTo.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 16
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = gFrmプリント範囲.txt品番From.Text
                            ' Visual Basic resolves identifiers case-insensitively, so txt品番to
                            ' binds to the same member whether it is declared with To or to.
                            dtrTitle.Item("TO") = gFrmプリント範囲.txt品番to.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 17 'カラー
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = gFrmプリント範囲.txtカラーFrom.Text
                            dtrTitle.Item("TO") = gFrmプリント範囲.txtカラーTo.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 18 'サイズ
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = gFrmプリント範囲.txtサイズFrom.Text
                            dtrTitle.Item("TO") = gFrmプリント範囲.txtサイズTo.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 19 '季節
                        ' Slot 19 is the last slot with a 自由選択 branch; its two Ifs test mutually
                        ' exclusive flag values.
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = gFrmプリント範囲.txt季節From.Text
                            dtrTitle.Item("TO") = gFrmプリント範囲.txt季節To.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                        If .gudt項目Data(intI).mintFlag = 10 Or .gudt項目Data(intI).mintFlag = 11 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = "自由選択"
                            dtrTitle.Item("TO") = ""
                            dtrTitle.Item("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 20
                        ' Slots 20 to 23 read four separate date text-box pairs, txt年月日 and the
                        ' variants suffixed with full-width ２, ３ and ４. Each depends only on its
                        ' own flag, so any combination of these four rows may appear.
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = gFrmプリント範囲.txt年月日From.Text
                            dtrTitle.Item("TO") = gFrmプリント範囲.txt年月日To.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 21
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = gFrmプリント範囲.txt年月日２From.Text
                            dtrTitle.Item("TO") = gFrmプリント範囲.txt年月日２To.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 22
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = gFrmプリント範囲.txt年月日３From.Text
                            dtrTitle.Item("TO") = gFrmプリント範囲.txt年月日３To.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case 23
                        ' Slot 23 is the final pass; after it the caller holds the updated intJ
                        ' and every row added during this call, in slot order.
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = gFrmプリント範囲.txt年月日４From.Text
                            dtrTitle.Item("TO") = gFrmプリント範囲.txt年月日４To.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                End Select
            End With
        Next
    End Sub

End Class
