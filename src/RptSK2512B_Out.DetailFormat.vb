' Formats the rows and group footers of an ActiveReports report. Each detail record gets a
' bookmark built from lblBUMON and a background colour that alternates with each record. Each
' GrpFSUB group footer turns eight sets of raw total text boxes, with suffixes 0 to 7, into
' display labels. Each set shows its totals in thousands and derives percentages and a day figure
' from them. A label is left blank whenever its inputs would give a zero, negative or undefined
' result. The counter i is shared by both handlers: Detail_Format advances it for each record, and
' GrpFSUB_Format sets it back to 1, so the colour pattern restarts after each group footer.
Partial Public Class RptSK2512B_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

#Region "Private"



#End Region

#Region "コントロール"
#End Region

#Region "明細"

    ''' <summary>
    ''' Runs once for each detail record as ActiveReports lays it out, so the bookmark and colour
    ''' set here apply to that record only.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
        ' The bookmark text is the fixed prefix plus the current lblBUMON text, so records whose
        ' label text matches produce identical bookmark entries.
        Me.Detail.AddBookmark("アイテム" & lblBUMON.Text)

        ' An even i gives Gainsboro and an odd i gives White; with i starting at 1 after a footer,
        ' the records read White, Gainsboro, White, and so on.
        If i Mod 2 = 0 Then
            Me.Detail.BackColor = Color.Gainsboro
        Else
            Me.Detail.BackColor = Color.White
        End If

        ' The increment comes after the colour choice, so the current record uses the value from
        ' before the step.
        i += 1
    End Sub

#End Region

#Region "フッター"

    ''' <summary>
    ''' Runs once per group footer, after that group's detail records. Each txt box read here must
    ''' hold numeric text, because CDec raises an exception on an empty or non-numeric string.
    ''' </summary>
    Private Sub GrpFSUB_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrpFSUB.Format

        Dim decuri As Decimal = 0       '売上額
        Dim decLoss As Decimal = 0      'Loss額
        Dim decArari As Decimal = 0     '粗利額
        Dim decSoko As Decimal = 0      'Loss率分母
        ' decLoss1 feeds both the thousands label and the day figure of each set.
        Dim decLoss1 As Decimal = 0
        Dim decW1 As Decimal = 0

        '取得データは、千円単位にする
        decuri = CDec(txtsurkei0.Text)
        decLoss = CDec(txtsloss0.Text)
        decArari = CDec(txtssori0.Text)
        decSoko = CDec(txtsukei0.Text)
        decLoss1 = CDec(txtszukei0.Text)

        ' decW1 keeps the set-0 sales for the rest of the handler, and sets 1 to 7 divide their
        ' own sales by it for their _r share label. For example, 800000 in set 0 and 400000 in set
        ' 1 gives "50%".
        decW1 = CDec(txtsurkei0.Text)

        '在庫回数、粗利率の計算
        lblsurkei0.Text = Format(decuri / 1000, "#,##0")
        ' Dividing by 1000 before formatting with "#,##0" shows thousands with digit grouping, so
        ' 1234567 becomes "1,235".
        lblszukei0.Text = Format(decLoss1 / 1000, "#,##0")

        ' The ratio is shown only when decLoss is negative and decSoko is positive, and the sign
        ' is flipped so it prints as a positive percentage. For example, -600 over 20000 gives
        ' 0.03, which "0%" prints as "3%".
        If decLoss >= 0 Or decSoko <= 0 Then
            lblsloss0.Text = ""
        Else
            lblsloss0.Text = Format((decLoss * -1) / decSoko, "0%")
        End If
        ' The label stays blank unless decArari and decuri are both positive, which also keeps the
        ' division away from zero; 180000 over 900000 prints "20%".
        If decArari <= 0 Or decuri <= 0 Then
            lblssori0.Text = ""
        Else
            lblssori0.Text = Format(decArari / decuri, "0%")
        End If
        ' The day figure is decLoss1 divided by decuri, multiplied by gintDateSA, printed with one
        ' decimal and a "D" suffix. For example, 300000 over 900000 times 30 gives "10.0D".
        If decLoss1 <= 0 Or decuri <= 0 Then
            lblszukei0_r.Text = ""
        Else
            lblszukei0_r.Text = Format((decLoss1 / decuri) * gintDateSA, "0.0") & "D"
        End If
        ' gdecUrkeiT(k) is the divisor for the share label of the set with suffix k. A value of
        ' 250000 against 1000000 reads "25%", and a non-positive divisor blanks the label.
        If gdecUrkeiT(0) <= 0 Or decuri <= 0 Then
            lblsurkeiR0_r.Text = ""
        Else
            lblsurkeiR0_r.Text = Format(decuri / gdecUrkeiT(0), "0%")
        End If

        '取得データは、千円単位にする
        decuri = CDec(txtsURKEI1.Text)
        ' All five locals are overwritten for set 1, but decW1 is not, so it still holds the set-0
        ' sales for the share labels below.
        decLoss = CDec(txtsloss1.Text)
        decArari = CDec(txtssori1.Text)
        decSoko = CDec(txtsukei1.Text)
        decLoss1 = CDec(txtszukei1.Text)

        '在庫回数、粗利率の計算
        lblsurkei1.Text = Format(decuri / 1000, "#,##0")
        lblszukei1.Text = Format(decLoss1 / 1000, "#,##0")

        If decLoss >= 0 Or decSoko <= 0 Then
            lblsloss1.Text = ""
        Else
            lblsloss1.Text = Format((decLoss * -1) / decSoko, "0%")
        End If
        If decArari <= 0 Or decuri <= 0 Then
            lblssori1.Text = ""
        Else
            lblssori1.Text = Format(decArari / decuri, "0%")
        End If
        ' This is the share of the set-0 sales held in decW1, blank when either value is zero or
        ' negative. Set 0 itself gets no label of this kind.
        If decuri <= 0 Or decW1 <= 0 Then
            lblsurkei1_r.Text = ""
        Else
            lblsurkei1_r.Text = Format(decuri / decW1, "0%")
        End If
        If decLoss1 <= 0 Or decuri <= 0 Then
            lblszukei1_r.Text = ""
        Else
            lblszukei1_r.Text = Format((decLoss1 / decuri) * gintDateSA, "0.0") & "D"
        End If
        ' This uses the same rule as the set-0 block, indexed by 1 to match the suffix of this
        ' set's controls.
        If gdecUrkeiT(1) <= 0 Or decuri <= 0 Then
            lblsurkeiR1_r.Text = ""
        Else
            lblsurkeiR1_r.Text = Format(decuri / gdecUrkeiT(1), "0%")
        End If

        '取得データは、千円単位にする
        decuri = CDec(txtsurkei2.Text)
        ' The blocks for sets 2 to 7 repeat the set-1 steps with their own suffixes and gdecUrkeiT
        ' index. A change to one formula needs the same change in every block, or the sets will
        ' disagree.
        decLoss = CDec(txtsloss2.Text)
        decArari = CDec(txtssori2.Text)
        decSoko = CDec(txtsukei2.Text)
        decLoss1 = CDec(txtszukei2.Text)

        '在庫回数、粗利率の計算
        lblsurkei2.Text = Format(decuri / 1000, "#,##0")
        lblszukei2.Text = Format(decLoss1 / 1000, "#,##0")

        If decLoss >= 0 Or decSoko <= 0 Then
            lblsloss2.Text = ""
        Else
            lblsloss2.Text = Format((decLoss * -1) / decSoko, "0%")
        End If
        If decArari <= 0 Or decuri <= 0 Then
            lblssori2.Text = ""
        Else
            lblssori2.Text = Format(decArari / decuri, "0%")
        End If
        If decuri <= 0 Or decW1 <= 0 Then
            lblsurkei2_r.Text = ""
        Else
            lblsurkei2_r.Text = Format(decuri / decW1, "0%")
        End If
        If decLoss1 <= 0 Or decuri <= 0 Then
            lblszukei2_r.Text = ""
        Else
            lblszukei2_r.Text = Format((decLoss1 / decuri) * gintDateSA, "0.0") & "D"
        End If
        If gdecUrkeiT(2) <= 0 Or decuri <= 0 Then
            lblsurkeiR2_r.Text = ""
        Else
            lblsurkeiR2_r.Text = Format(decuri / gdecUrkeiT(2), "0%")
        End If

        '取得データは、千円単位にする
        decuri = CDec(txtsurkei3.Text)
        decLoss = CDec(txtsloss3.Text)
        decArari = CDec(txtssori3.Text)
        decSoko = CDec(txtsukei3.Text)
        decLoss1 = CDec(txtszukei3.Text)

        '在庫回数、粗利率の計算
        lblsurkei3.Text = Format(decuri / 1000, "#,##0")
        lblszukei3.Text = Format(decLoss1 / 1000, "#,##0")

        If decLoss >= 0 Or decSoko <= 0 Then
            lblsloss3.Text = ""
        Else
            lblsloss3.Text = Format((decLoss * -1) / decSoko, "0%")
        End If
        If decArari <= 0 Or decuri <= 0 Then
            lblssori3.Text = ""
        Else
            lblssori3.Text = Format(decArari / decuri, "0%")
        End If
        ' The divisor is still the set-0 sales, not the sales of the set before, because decW1 is
        ' assigned only once.
        If decuri <= 0 Or decW1 <= 0 Then
            lblsurkei3_r.Text = ""
        Else
            lblsurkei3_r.Text = Format(decuri / decW1, "0%")
        End If
        If decLoss1 <= 0 Or decuri <= 0 Then
            lblszukei3_r.Text = ""
        Else
            lblszukei3_r.Text = Format((decLoss1 / decuri) * gintDateSA, "0.0") & "D"
        End If
        If gdecUrkeiT(3) <= 0 Or decuri <= 0 Then
            lblsurkeiR3_r.Text = ""
        Else
            lblsurkeiR3_r.Text = Format(decuri / gdecUrkeiT(3), "0%")
        End If

        '取得データは、千円単位にする
        decuri = CDec(txtsurkei4.Text)
        decLoss = CDec(txtsloss4.Text)
        decArari = CDec(txtssori4.Text)
        decSoko = CDec(txtsukei4.Text)
        decLoss1 = CDec(txtszukei4.Text)

        '在庫回数、粗利率の計算
        lblsurkei4.Text = Format(decuri / 1000, "#,##0")
        lblszukei4.Text = Format(decLoss1 / 1000, "#,##0")

        If decLoss >= 0 Or decSoko <= 0 Then
            lblsloss4.Text = ""
        Else
            lblsloss4.Text = Format((decLoss * -1) / decSoko, "0%")
        End If
        If decArari <= 0 Or decuri <= 0 Then
            lblssori4.Text = ""
        Else
            lblssori4.Text = Format(decArari / decuri, "0%")
        End If
        If decuri <= 0 Or decW1 <= 0 Then
            lblsurkei4_r.Text = ""
        Else
            lblsurkei4_r.Text = Format(decuri / decW1, "0%")
        End If
        ' The same gintDateSA multiplier applies to every set, so the day figures share one scale.
        If decLoss1 <= 0 Or decuri <= 0 Then
            lblszukei4_r.Text = ""
        Else
            lblszukei4_r.Text = Format((decLoss1 / decuri) * gintDateSA, "0.0") & "D"
        End If
        If gdecUrkeiT(4) <= 0 Or decuri <= 0 Then
            lblsurkeiR4_r.Text = ""
        Else
            lblsurkeiR4_r.Text = Format(decuri / gdecUrkeiT(4), "0%")
        End If

        '取得データは、千円単位にする
        decuri = CDec(txtsurkei5.Text)
        decLoss = CDec(txtsloss5.Text)
        decArari = CDec(txtssori5.Text)
        decSoko = CDec(txtsukei5.Text)
        decLoss1 = CDec(txtszukei5.Text)

        '在庫回数、粗利率の計算
        lblsurkei5.Text = Format(decuri / 1000, "#,##0")
        lblszukei5.Text = Format(decLoss1 / 1000, "#,##0")

        If decLoss >= 0 Or decSoko <= 0 Then
            lblsloss5.Text = ""
        Else
            lblsloss5.Text = Format((decLoss * -1) / decSoko, "0%")
        End If
        If decArari <= 0 Or decuri <= 0 Then
            lblssori5.Text = ""
        Else
            lblssori5.Text = Format(decArari / decuri, "0%")
        End If
        If decuri <= 0 Or decW1 <= 0 Then
            lblsurkei5_r.Text = ""
        Else
            lblsurkei5_r.Text = Format(decuri / decW1, "0%")
        End If
        If decLoss1 <= 0 Or decuri <= 0 Then
            lblszukei5_r.Text = ""
        Else
            lblszukei5_r.Text = Format((decLoss1 / decuri) * gintDateSA, "0.0") & "D"
        End If
        If gdecUrkeiT(5) <= 0 Or decuri <= 0 Then
            lblsurkeiR5_r.Text = ""
        Else
            lblsurkeiR5_r.Text = Format(decuri / gdecUrkeiT(5), "0%")
        End If

        '取得データは、千円単位にする
        decuri = CDec(txtsurkei6.Text)
        decLoss = CDec(txtsloss6.Text)
        decArari = CDec(txtssori6.Text)
        decSoko = CDec(txtsukei6.Text)
        decLoss1 = CDec(txtszukei6.Text)

        '在庫回数、粗利率の計算
        lblsurkei6.Text = Format(decuri / 1000, "#,##0")
        lblszukei6.Text = Format(decLoss1 / 1000, "#,##0")

        If decLoss >= 0 Or decSoko <= 0 Then
            lblsloss6.Text = ""
        Else
            lblsloss6.Text = Format((decLoss * -1) / decSoko, "0%")
        End If
        If decArari <= 0 Or decuri <= 0 Then
            lblssori6.Text = ""
        Else
            lblssori6.Text = Format(decArari / decuri, "0%")
        End If
        If decuri <= 0 Or decW1 <= 0 Then
            lblsurkei6_r.Text = ""
        Else
            lblsurkei6_r.Text = Format(decuri / decW1, "0%")
        End If
        If decLoss1 <= 0 Or decuri <= 0 Then
            lblszukei6_r.Text = ""
        Else
            lblszukei6_r.Text = Format((decLoss1 / decuri) * gintDateSA, "0.0") & "D"
        End If
        If gdecUrkeiT(6) <= 0 Or decuri <= 0 Then
            lblsurkeiR6_r.Text = ""
        Else
            lblsurkeiR6_r.Text = Format(decuri / gdecUrkeiT(6), "0%")
        End If

        '取得データは、千円単位にする
        decuri = CDec(txtsurkei7.Text)
        decLoss = CDec(txtsloss7.Text)
        decArari = CDec(txtssori7.Text)
        decSoko = CDec(txtsukei7.Text)
        decLoss1 = CDec(txtszukei7.Text)

        '在庫回数、粗利率の計算
        lblsurkei7.Text = Format(decuri / 1000, "#,##0")
        lblszukei7.Text = Format(decLoss1 / 1000, "#,##0")

        If decLoss >= 0 Or decSoko <= 0 Then
            lblsloss7.Text = ""
        Else
            lblsloss7.Text = Format((decLoss * -1) / decSoko, "0%")
        End If
        If decArari <= 0 Or decuri <= 0 Then
            lblssori7.Text = ""
        Else
            lblssori7.Text = Format(decArari / decuri, "0%")
        End If
        If decuri <= 0 Or decW1 <= 0 Then
            lblsurkei7_r.Text = ""
        Else
            lblsurkei7_r.Text = Format(decuri / decW1, "0%")
        End If
        If decLoss1 <= 0 Or decuri <= 0 Then
            lblszukei7_r.Text = ""
        Else
            lblszukei7_r.Text = Format((decLoss1 / decuri) * gintDateSA, "0.0") & "D"
        End If
        If gdecUrkeiT(7) <= 0 Or decuri <= 0 Then
            lblsurkeiR7_r.Text = ""
        Else
            lblsurkeiR7_r.Text = Format(decuri / gdecUrkeiT(7), "0%")
        End If

        ' Setting i to 1 makes the first detail record after this footer White (1 Mod 2 is 1) and
        ' the next one Gainsboro.
        i = 1
    End Sub

#End Region

End Class
