Option Explicit On

Imports System.Data.OracleClient
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.ControlChars
Partial Public Class mFrmSK2512B
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Writes one CSV line per row of gdtbMain: department code, name, then seven fields for each
    ''' of the eight groups 0 to 7. Returns True when every row was written or the table is empty,
    ''' and False at the first failed write.
    ''' </summary>
    Private Function fncCSV_Write_Item() As Boolean
        fncCSV_Write_Item = False
        Dim dtrM As System.Data.DataRow 'マスタテーブル行
        Dim strCsv As String = "" 'CSV書込エリア
        '**************************************
        '書込み処理
        '**************************************
        Dim rowIndx As Integer
        Dim max_row As Integer

        max_row = ModSK2512BA_Main.gdtbMain.Rows.Count

        rowIndx = 0
        With ModSK2512BA_Main.gFrmプリント範囲
            ' The progress maximum is the last row index. With an empty table it becomes -1 and
            ' the loop below does not run.
            gFrmプリント範囲.CntFP.mcntFPintPbar(0) = max_row - 1
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 0

            ' Set to True before the loop so that an empty table counts as success. Only a failed
            ' write turns it back to False.
            fncCSV_Write_Item = True

            '○データ書き込み
            For rowIndx = 0 To max_row - 1
                ' Progress is updated before the row is built, so it shows the row being written
                ' rather than the rows finished.
                gFrmプリント範囲.CntFP.mcntFPintPbar(1) = rowIndx '進捗更新
                Call gFrmプリント範囲.CntFP.cntsubFP_Disp(6)      '進捗状況表示文字列
                dtrM = gdtbMain.Rows(rowIndx) 'データ行を取得
                strCsv = ""
                ' CType on a DBNull field throws, so every column read for the row must hold a
                ' value. This includes columns whose field ends up blank, because VB's Or
                ' evaluates both sides of each test below.
                strCsv = strCsv & Format(CType(dtrM.Item("BUMON"), Integer), "#0") & ","
                strCsv = strCsv & CType(dtrM.Item("NAME"), String) & ","
                ' Sales are written in thousands, rounded to a whole number: 1234567 becomes 1235.
                ' There is no guard here, so zero and negative sales still print.
                strCsv = strCsv & Format(CType(dtrM.Item("URKEI0"), Decimal) / 1000, "#0") & ","
                ' Group 0 writes no share of itself. This empty field keeps group 0 at seven
                ' fields like every other group, so column positions repeat every seven.
                strCsv = strCsv & ","
                ' A zero or negative total or row value leaves the share blank. The guard also
                ' keeps the division from a zero divisor, which throws for Decimal. For example,
                ' 2500 of a total of 10000 gives 25.
                If gdecUrkeiT(0) <= 0 Or CType(dtrM.Item("URKEI0"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("URKEI0"), Decimal) / gdecUrkeiT(0) * 100, "0") & ","
                End If
                ' The margin rate is SORI over URKEI of the same group, rounded to a whole
                ' percent: 1800 on 6000 gives 30. It is blank when either value is zero or
                ' negative, so a negative margin is never shown.
                If CType(dtrM.Item("SORI0"), Decimal) <= 0 Or CType(dtrM.Item("URKEI0"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("SORI0"), Decimal) / CType(dtrM.Item("URKEI0"), Decimal) * 100, "0") & ","
                End If
                ' Only a negative LOSS counts as a loss; zero or positive leaves the field blank.
                ' The sign is flipped and the rate is taken against UKEI, not URKEI: LOSS0 = -45
                ' with UKEI0 = 1500 gives 3.
                If CType(dtrM.Item("LOSS0"), Decimal) >= 0 Or CType(dtrM.Item("UKEI0"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("LOSS0"), Decimal) * -1 / CType(dtrM.Item("UKEI0"), Decimal) * 100, "0") & ","
                End If
                strCsv = strCsv & Format(CType(dtrM.Item("ZAIK0"), Decimal) / 1000, "#0") & ","
                ' Stock days scale the stock-to-sales ratio by gintDateSA and keep one decimal:
                ' ZAIK0 = 3000, URKEI0 = 9000 and gintDateSA = 30 give 10.0. The field is blank
                ' when stock or sales is not positive.
                If CType(dtrM.Item("ZAIK0"), Decimal) <= 0 Or CType(dtrM.Item("URKEI0"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("ZAIK0"), Decimal) / CType(dtrM.Item("URKEI0"), Decimal) * gintDateSA, "0.0") & ","
                End If

                strCsv = strCsv & Format(CType(dtrM.Item("URKEI1"), Decimal) / 1000, "#0") & ","
                ' From group 1 on, the second field is this group's sales as a share of group 0's
                ' sales (URKEI0). The third field is its share of gdecUrkeiT at the same group
                ' index.
                If CType(dtrM.Item("URKEI1"), Decimal) <= 0 Or CType(dtrM.Item("URKEI0"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("URKEI1"), Decimal) / CType(dtrM.Item("URKEI0"), Decimal) * 100, "0") & ","
                End If
                If gdecUrkeiT(1) <= 0 Or CType(dtrM.Item("URKEI1"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("URKEI1"), Decimal) / gdecUrkeiT(1) * 100, "0") & ","
                End If
                If CType(dtrM.Item("SORI1"), Decimal) <= 0 Or CType(dtrM.Item("URKEI1"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("SORI1"), Decimal) / CType(dtrM.Item("URKEI1"), Decimal) * 100, "0") & ","
                End If
                If CType(dtrM.Item("LOSS1"), Decimal) >= 0 Or CType(dtrM.Item("UKEI1"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("LOSS1"), Decimal) * -1 / CType(dtrM.Item("UKEI1"), Decimal) * 100, "0") & ","
                End If
                strCsv = strCsv & Format(CType(dtrM.Item("ZAIK1"), Decimal) / 1000, "#0") & ","
                If CType(dtrM.Item("ZAIK1"), Decimal) <= 0 Or CType(dtrM.Item("URKEI1"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("ZAIK1"), Decimal) / CType(dtrM.Item("URKEI1"), Decimal) * gintDateSA, "0.0") & ","
                End If

                strCsv = strCsv & Format(CType(dtrM.Item("URKEI2"), Decimal) / 1000, "#0") & ","
                If CType(dtrM.Item("URKEI2"), Decimal) <= 0 Or CType(dtrM.Item("URKEI0"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("URKEI2"), Decimal) / CType(dtrM.Item("URKEI0"), Decimal) * 100, "0") & ","
                End If
                If gdecUrkeiT(2) <= 0 Or CType(dtrM.Item("URKEI2"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("URKEI2"), Decimal) / gdecUrkeiT(2) * 100, "0") & ","
                End If
                If CType(dtrM.Item("SORI2"), Decimal) <= 0 Or CType(dtrM.Item("URKEI2"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("SORI2"), Decimal) / CType(dtrM.Item("URKEI2"), Decimal) * 100, "0") & ","
                End If
                If CType(dtrM.Item("LOSS2"), Decimal) >= 0 Or CType(dtrM.Item("UKEI2"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("LOSS2"), Decimal) * -1 / CType(dtrM.Item("UKEI2"), Decimal) * 100, "0") & ","
                End If
                strCsv = strCsv & Format(CType(dtrM.Item("ZAIK2"), Decimal) / 1000, "#0") & ","
                If CType(dtrM.Item("ZAIK2"), Decimal) <= 0 Or CType(dtrM.Item("URKEI2"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("ZAIK2"), Decimal) / CType(dtrM.Item("URKEI2"), Decimal) * gintDateSA, "0.0") & ","
                End If

                strCsv = strCsv & Format(CType(dtrM.Item("URKEI3"), Decimal) / 1000, "#0") & ","
                If CType(dtrM.Item("URKEI3"), Decimal) <= 0 Or CType(dtrM.Item("URKEI0"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("URKEI3"), Decimal) / CType(dtrM.Item("URKEI0"), Decimal) * 100, "0") & ","
                End If
                If gdecUrkeiT(3) <= 0 Or CType(dtrM.Item("URKEI3"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("URKEI3"), Decimal) / gdecUrkeiT(3) * 100, "0") & ","
                End If
                If CType(dtrM.Item("SORI3"), Decimal) <= 0 Or CType(dtrM.Item("URKEI3"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("SORI3"), Decimal) / CType(dtrM.Item("URKEI3"), Decimal) * 100, "0") & ","
                End If
                If CType(dtrM.Item("LOSS3"), Decimal) >= 0 Or CType(dtrM.Item("UKEI3"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("LOSS3"), Decimal) * -1 / CType(dtrM.Item("UKEI3"), Decimal) * 100, "0") & ","
                End If
                strCsv = strCsv & Format(CType(dtrM.Item("ZAIK3"), Decimal) / 1000, "#0") & ","
                If CType(dtrM.Item("ZAIK3"), Decimal) <= 0 Or CType(dtrM.Item("URKEI3"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("ZAIK3"), Decimal) / CType(dtrM.Item("URKEI3"), Decimal) * gintDateSA, "0.0") & ","
                End If

                strCsv = strCsv & Format(CType(dtrM.Item("URKEI4"), Decimal) / 1000, "#0") & ","
                If CType(dtrM.Item("URKEI4"), Decimal) <= 0 Or CType(dtrM.Item("URKEI0"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("URKEI4"), Decimal) / CType(dtrM.Item("URKEI0"), Decimal) * 100, "0") & ","
                End If
                If gdecUrkeiT(4) <= 0 Or CType(dtrM.Item("URKEI4"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("URKEI4"), Decimal) / gdecUrkeiT(4) * 100, "0") & ","
                End If
                If CType(dtrM.Item("SORI4"), Decimal) <= 0 Or CType(dtrM.Item("URKEI4"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("SORI4"), Decimal) / CType(dtrM.Item("URKEI4"), Decimal) * 100, "0") & ","
                End If
                If CType(dtrM.Item("LOSS4"), Decimal) >= 0 Or CType(dtrM.Item("UKEI4"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("LOSS4"), Decimal) * -1 / CType(dtrM.Item("UKEI4"), Decimal) * 100, "0") & ","
                End If
                strCsv = strCsv & Format(CType(dtrM.Item("ZAIK4"), Decimal) / 1000, "#0") & ","
                If CType(dtrM.Item("ZAIK4"), Decimal) <= 0 Or CType(dtrM.Item("URKEI4"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("ZAIK4"), Decimal) / CType(dtrM.Item("URKEI4"), Decimal) * gintDateSA, "0.0") & ","
                End If

                strCsv = strCsv & Format(CType(dtrM.Item("URKEI5"), Decimal) / 1000, "#0") & ","
                If CType(dtrM.Item("URKEI5"), Decimal) <= 0 Or CType(dtrM.Item("URKEI0"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("URKEI5"), Decimal) / CType(dtrM.Item("URKEI0"), Decimal) * 100, "0") & ","
                End If
                If gdecUrkeiT(5) <= 0 Or CType(dtrM.Item("URKEI5"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("URKEI5"), Decimal) / gdecUrkeiT(5) * 100, "0") & ","
                End If
                If CType(dtrM.Item("SORI5"), Decimal) <= 0 Or CType(dtrM.Item("URKEI5"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("SORI5"), Decimal) / CType(dtrM.Item("URKEI5"), Decimal) * 100, "0") & ","
                End If
                If CType(dtrM.Item("LOSS5"), Decimal) >= 0 Or CType(dtrM.Item("UKEI5"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("LOSS5"), Decimal) * -1 / CType(dtrM.Item("UKEI5"), Decimal) * 100, "0") & ","
                End If
                strCsv = strCsv & Format(CType(dtrM.Item("ZAIK5"), Decimal) / 1000, "#0") & ","
                If CType(dtrM.Item("ZAIK5"), Decimal) <= 0 Or CType(dtrM.Item("URKEI5"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("ZAIK5"), Decimal) / CType(dtrM.Item("URKEI5"), Decimal) * gintDateSA, "0.0") & ","
                End If

                strCsv = strCsv & Format(CType(dtrM.Item("URKEI6"), Decimal) / 1000, "#0") & ","
                If CType(dtrM.Item("URKEI6"), Decimal) <= 0 Or CType(dtrM.Item("URKEI0"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("URKEI6"), Decimal) / CType(dtrM.Item("URKEI0"), Decimal) * 100, "0") & ","
                End If
                If gdecUrkeiT(6) <= 0 Or CType(dtrM.Item("URKEI6"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("URKEI6"), Decimal) / gdecUrkeiT(6) * 100, "0") & ","
                End If
                If CType(dtrM.Item("SORI6"), Decimal) <= 0 Or CType(dtrM.Item("URKEI6"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("SORI6"), Decimal) / CType(dtrM.Item("URKEI6"), Decimal) * 100, "0") & ","
                End If
                If CType(dtrM.Item("LOSS6"), Decimal) >= 0 Or CType(dtrM.Item("UKEI6"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("LOSS6"), Decimal) * -1 / CType(dtrM.Item("UKEI6"), Decimal) * 100, "0") & ","
                End If
                strCsv = strCsv & Format(CType(dtrM.Item("ZAIK6"), Decimal) / 1000, "#0") & ","
                If CType(dtrM.Item("ZAIK6"), Decimal) <= 0 Or CType(dtrM.Item("URKEI6"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("ZAIK6"), Decimal) / CType(dtrM.Item("URKEI6"), Decimal) * gintDateSA, "0.0") & ","
                End If

                strCsv = strCsv & Format(CType(dtrM.Item("URKEI7"), Decimal) / 1000, "#0") & ","
                If CType(dtrM.Item("URKEI7"), Decimal) <= 0 Or CType(dtrM.Item("URKEI0"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("URKEI7"), Decimal) / CType(dtrM.Item("URKEI0"), Decimal) * 100, "0") & ","
                End If
                If gdecUrkeiT(7) <= 0 Or CType(dtrM.Item("URKEI7"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("URKEI7"), Decimal) / gdecUrkeiT(7) * 100, "0") & ","
                End If
                If CType(dtrM.Item("SORI7"), Decimal) <= 0 Or CType(dtrM.Item("URKEI7"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("SORI7"), Decimal) / CType(dtrM.Item("URKEI7"), Decimal) * 100, "0") & ","
                End If
                If CType(dtrM.Item("LOSS7"), Decimal) >= 0 Or CType(dtrM.Item("UKEI7"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("LOSS7"), Decimal) * -1 / CType(dtrM.Item("UKEI7"), Decimal) * 100, "0") & ","
                End If
                strCsv = strCsv & Format(CType(dtrM.Item("ZAIK7"), Decimal) / 1000, "#0") & ","
                If CType(dtrM.Item("ZAIK7"), Decimal) <= 0 Or CType(dtrM.Item("URKEI7"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    ' Every field, the last one included, is followed by a comma, so each line
                    ' ends with one. A row carries 2 + 8 × 7 = 58 values.
                    strCsv = strCsv & Format(CType(dtrM.Item("ZAIK7"), Decimal) / CType(dtrM.Item("URKEI7"), Decimal) * gintDateSA, "0.0") & ","
                End If

                '**************************************
                'ファイル書き込み
                '**************************************
                If FncCSV_Write(strCsv) = False Then
                    ' The first failed write ends the export, and later rows are not attempted.
                    ' Rows already passed to FncCSV_Write are not undone here.
                    fncCSV_Write_Item = False
                    GoTo BAD
                End If

            Next
        End With
        Exit Function
BAD:
    End Function

End Class
