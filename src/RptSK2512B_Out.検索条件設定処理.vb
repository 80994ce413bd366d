' Fills the report's search-condition area and header labels before printing. sub検索条件設定処理 has
' subdtbTitle_New_Set build an empty five-column title table, then hands it to Sub検索条件格納 to be
' filled. It copies the rows into a clone in ascending POSY order and passes that sorted table to
' Sub検索条件設定. After that it shows up to three radio-group labels and copies header names into the
' title and column-heading labels. All label text comes from shared arrays and type numbers in
' ModSK2512BA_Main, so those must be populated before this runs.
Partial Public Class RptSK2512B_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

#Region "まとめ印字"
    '-----------------------------------------------------------------------------------------------------
    '検索条件設定処理
    '-----------------------------------------------------------------------------------------------------
    Private Sub sub検索条件設定処理()
        ' Gets its columns only from subdtbTitle_New_Set, so that call must come before Sub検索条件格納
        ' uses the table.
        Dim dtbTitle As New DataTable           'タイトル設定用DTB
        Dim tempTitle As DataTable           'タイトル設定用DTB
        Dim lngmax As Integer
#Region "DTBの初期設定"
        ' Keep this name equal to the POSY column added in subdtbTitle_New_Set, or the view
        ' sort fails.
        Dim Sort As String = " POSY "
        subdtbTitle_New_Set(dtbTitle)
#End Region
        'タイトル情報取得
        lngmax = -1
        Call Sub検索条件格納(dtbTitle, lngmax)
        Dim dv As DataView = dtbTitle.DefaultView
        ' Clone copies the schema without rows, so tempTitle starts empty with the same five
        ' columns.
        tempTitle = dtbTitle.Clone
        dv.Sort = Sort
        ' Importing rows in view order makes tempTitle's physical row order ascending by POSY,
        ' e.g. rows with POSY 3, 1, 2 land as 1, 2, 3.
        For Each row As DataRowView In dv
            tempTitle.ImportRow(row.Row)
        Next
        ' The old table is emptied before the variable is pointed at the sorted copy, which
        ' becomes the only table passed on.
        dtbTitle.Clear()
        dtbTitle = tempTitle

        ' Receives the rows already in POSY order, so row position here matches print position.
        Call Sub検索条件設定(dtbTitle, lngmax)

        dtbTitle = Nothing

        'ラジオボックスの出力設定

        'Gr3詳細区分
        With ModSK2512BA_Main.gudtラジオボックス項目Data(2)
            ' The label is shown only when the flag is 1; otherwise its Visible and Text are left
            ' untouched. A type outside 1 to 8 shows the label but keeps its current text. Type 3
            ' gives the group name, two spaces, then mstrchkNm3.
            If .mintFlag = 1 Then
                lbl11.Visible = True
                Select Case ModSK2512BA_Main.gintRbn2_Type

                    Case 1
                        lbl11.Text = .mstrGbxNm + Space(2) + .mstrchkNm1

                    Case 2
                        lbl11.Text = .mstrGbxNm + Space(2) + .mstrchkNm2

                    Case 3
                        lbl11.Text = .mstrGbxNm + Space(2) + .mstrchkNm3

                    Case 4
                        lbl11.Text = .mstrGbxNm + Space(2) + .mstrchkNm4

                    Case 5
                        lbl11.Text = .mstrGbxNm + Space(2) + .mstrchkNm5

                    Case 6
                        lbl11.Text = .mstrGbxNm + Space(2) + .mstrchkNm6

                    Case 7
                        lbl11.Text = .mstrGbxNm + Space(2) + .mstrchkNm7

                    Case 8
                        lbl11.Text = .mstrGbxNm + Space(2) + .mstrchkNm8
                End Select
            End If
        End With

        'Gr2詳細区分
        With ModSK2512BA_Main.gudtラジオボックス項目Data(1)
            ' Same rule as the first group: flag 1 shows lbl12, and gintRbn1_Type picks which of
            ' the eight check names follows the group name.
            If .mintFlag = 1 Then
                lbl12.Visible = True
                Select Case ModSK2512BA_Main.gintRbn1_Type

                    Case 1
                        lbl12.Text = .mstrGbxNm + Space(2) + .mstrchkNm1

                    Case 2
                        lbl12.Text = .mstrGbxNm + Space(2) + .mstrchkNm2

                    Case 3
                        lbl12.Text = .mstrGbxNm + Space(2) + .mstrchkNm3

                    Case 4
                        lbl12.Text = .mstrGbxNm + Space(2) + .mstrchkNm4

                    Case 5
                        lbl12.Text = .mstrGbxNm + Space(2) + .mstrchkNm5

                    Case 6
                        lbl12.Text = .mstrGbxNm + Space(2) + .mstrchkNm6

                    Case 7
                        lbl12.Text = .mstrGbxNm + Space(2) + .mstrchkNm7

                    Case 8
                        lbl12.Text = .mstrGbxNm + Space(2) + .mstrchkNm8
                End Select
            End If
        End With

        'Gr1詳細区分
        With ModSK2512BA_Main.gudtラジオボックス項目Data(3)
            ' Same rule again for lbl13, driven by entry 3 and gintRbn3_Type.
            If .mintFlag = 1 Then
                lbl13.Visible = True
                Select Case ModSK2512BA_Main.gintRbn3_Type

                    Case 1
                        lbl13.Text = .mstrGbxNm + Space(2) + .mstrchkNm1

                    Case 2
                        lbl13.Text = .mstrGbxNm + Space(2) + .mstrchkNm2

                    Case 3
                        lbl13.Text = .mstrGbxNm + Space(2) + .mstrchkNm3

                    Case 4
                        lbl13.Text = .mstrGbxNm + Space(2) + .mstrchkNm4

                    Case 5
                        lbl13.Text = .mstrGbxNm + Space(2) + .mstrchkNm5

                    Case 6
                        lbl13.Text = .mstrGbxNm + Space(2) + .mstrchkNm6

                    Case 7
                        lbl13.Text = .mstrGbxNm + Space(2) + .mstrchkNm7

                    Case 8
                        lbl13.Text = .mstrGbxNm + Space(2) + .mstrchkNm8
                End Select
            End If
        End With

        '帳票ヘッダー情報設定
        With ModSK2512BA_Main.gudt帳票ヘッダー項目Data(1)
            'タイトル
            lblH1_1.Text = .mstrHeaderNm1
            ' Entry 1 of the header array supplies the eight title labels lblH1_1 to lblH1_8, one
            ' name each in order.
            lblH1_2.Text = .mstrHeaderNm2
            lblH1_3.Text = .mstrHeaderNm3
            lblH1_4.Text = .mstrHeaderNm4
            lblH1_5.Text = .mstrHeaderNm5
            lblH1_6.Text = .mstrHeaderNm6
            lblH1_7.Text = .mstrHeaderNm7
            lblH1_8.Text = .mstrHeaderNm8
        End With

        ' Entry 2 supplies seven column names, and the same seven are copied into each of the
        ' eight group blocks, so every group prints identical headings.
        With ModSK2512BA_Main.gudt帳票ヘッダー項目Data(2)
#Region "現在は常にヘッダー付の処理"

            '常にヘッダー付き処理
            'Gr1項目名
            lblH2_1_1.Text = .mstrHeaderNm1
            lblH2_1_2.Text = .mstrHeaderNm2
            lblH2_1_3.Text = .mstrHeaderNm3
            lblH2_1_4.Text = .mstrHeaderNm4
            lblH2_1_5.Text = .mstrHeaderNm5
            lblH2_1_6.Text = .mstrHeaderNm6
            lblH2_1_7.Text = .mstrHeaderNm7

            'Gr2
            lblH2_2_1.Text = .mstrHeaderNm1
            lblH2_2_2.Text = .mstrHeaderNm2
            lblH2_2_3.Text = .mstrHeaderNm3
            lblH2_2_4.Text = .mstrHeaderNm4
            lblH2_2_5.Text = .mstrHeaderNm5
            lblH2_2_6.Text = .mstrHeaderNm6
            lblH2_2_7.Text = .mstrHeaderNm7

            'Gr3
            lblH2_3_1.Text = .mstrHeaderNm1
            lblH2_3_2.Text = .mstrHeaderNm2
            lblH2_3_3.Text = .mstrHeaderNm3
            lblH2_3_4.Text = .mstrHeaderNm4
            lblH2_3_5.Text = .mstrHeaderNm5
            lblH2_3_6.Text = .mstrHeaderNm6
            lblH2_3_7.Text = .mstrHeaderNm7

            'Gr4
            lblH2_4_1.Text = .mstrHeaderNm1
            lblH2_4_2.Text = .mstrHeaderNm2
            lblH2_4_3.Text = .mstrHeaderNm3
            lblH2_4_4.Text = .mstrHeaderNm4
            lblH2_4_5.Text = .mstrHeaderNm5
            lblH2_4_6.Text = .mstrHeaderNm6
            lblH2_4_7.Text = .mstrHeaderNm7
            'Gr5
            lblH2_5_1.Text = .mstrHeaderNm1
            lblH2_5_2.Text = .mstrHeaderNm2
            lblH2_5_3.Text = .mstrHeaderNm3
            lblH2_5_4.Text = .mstrHeaderNm4
            lblH2_5_5.Text = .mstrHeaderNm5
            lblH2_5_6.Text = .mstrHeaderNm6
            lblH2_5_7.Text = .mstrHeaderNm7
            'Gr6
            lblH2_6_1.Text = .mstrHeaderNm1
            lblH2_6_2.Text = .mstrHeaderNm2
            lblH2_6_3.Text = .mstrHeaderNm3
            lblH2_6_4.Text = .mstrHeaderNm4
            lblH2_6_5.Text = .mstrHeaderNm5
            lblH2_6_6.Text = .mstrHeaderNm6
            lblH2_6_7.Text = .mstrHeaderNm7
            'Gr7
            lblH2_7_1.Text = .mstrHeaderNm1
            lblH2_7_2.Text = .mstrHeaderNm2
            lblH2_7_3.Text = .mstrHeaderNm3
            lblH2_7_4.Text = .mstrHeaderNm4
            lblH2_7_5.Text = .mstrHeaderNm5
            lblH2_7_6.Text = .mstrHeaderNm6
            lblH2_7_7.Text = .mstrHeaderNm7
            'Gr8
            lblH2_8_1.Text = .mstrHeaderNm1
            lblH2_8_2.Text = .mstrHeaderNm2
            lblH2_8_3.Text = .mstrHeaderNm3
            lblH2_8_4.Text = .mstrHeaderNm4
            lblH2_8_5.Text = .mstrHeaderNm5
            lblH2_8_6.Text = .mstrHeaderNm6
            lblH2_8_7.Text = .mstrHeaderNm7
#End Region
        End With
    End Sub

    '-----------------------------------------------------------------------------------------------------
    '印字ﾃﾞｰﾀを生成するﾃﾞｰﾀｾｯﾄ印字項目の出力順序情報
    '-----------------------------------------------------------------------------------------------------
    Private Sub subdtbTitle_New_Set(ByRef dtbtitle As DataTable)

        ' Clear removes rows but not columns. Columns.Add throws on a duplicate name, so the table
        ' passed in must not already have these columns.
        dtbtitle.Clear()

        dtbtitle.Columns.Add("NAME", GetType(String))
        ' Integer type makes the POSY sort numeric, so 10 comes after 2 rather than before it.
        dtbtitle.Columns.Add("POSY", GetType(Integer))
        dtbtitle.Columns.Add("FROM", GetType(String))
        dtbtitle.Columns.Add("To", GetType(String))
        dtbtitle.Columns.Add("TOFLAG", GetType(Integer))


        ' Defaults give rows created from this table empty strings and zero instead of DBNull, so
        ' a row whose POSY is never set sorts as 0.
        dtbtitle.Columns("NAME").DefaultValue = ""
        dtbtitle.Columns("POSY").DefaultValue = 0
        dtbtitle.Columns("FROM").DefaultValue = ""
        dtbtitle.Columns("To").DefaultValue = ""
        dtbtitle.Columns("TOFLAG").DefaultValue = 0

    End Sub
#End Region


End Class
