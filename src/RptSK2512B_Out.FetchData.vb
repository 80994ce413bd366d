' Feeds the report's detail section one row at a time from the shared table gdtbMain, driven by
' the ActiveReports FetchData event. Each call reads row mintI, copies its amount columns for
' groups 0 through 7 into report fields, and writes thousands-scaled amounts and guarded ratios
' into labels. It then advances mintI and pushes the new count to the progress display held by
' gcntFP. The shared values mintI, mintDetailMax, gdtbMain, gdecUrkeiT and gintDateSA must all be
' set before the report starts, and mintI must start at the first row to print. The event ends the
' report by returning EOF once mintI reaches mintDetailMax.
Imports System.Drawing.Printing

Partial Public Class RptSK2512B_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

    ''' <summary>
    ''' ActiveReports calls this handler again and again until it sets EOF, and each call that does
    ''' not end the report consumes exactly one row. mintI is a zero-based row index. For example,
    ''' with mintDetailMax = 3 the handler yields rows 0, 1 and 2, and the fourth call returns EOF.
    ''' </summary>
    Private Sub RptSK2512B_Out_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles Me.FetchData

        ' Reaching mintDetailMax ends the report. mintI is not advanced on this path, so later
        ' calls also return EOF. mintDetailMax must not exceed the row count of gdtbMain, or
        ' Rows(mintI) throws.
        If mintI > mintDetailMax - 1 Then
            eArgs.EOF = True
            Exit Sub
        End If

        'データセット
        With gdtbMain.Rows(mintI)
            ' CInt and CStr throw when a column holds DBNull or text that cannot be converted, as
            ' do all the CDec reads below. Every column this handler reads must therefore be
            ' non-null in every row up to mintDetailMax.
            Me.Fields("SUB_KEY").Value = CInt(.Item("SUB"))

            Me.Fields("BUMON").Value = CStr(.Item("NAME"))
            '合計
            Me.Fields("URKEI0").Value = CDec(.Item("URKEI0"))
            Me.Fields("LOSS0").Value = CDec(.Item("LOSS0"))
            Me.Fields("SORI0").Value = CDec(.Item("SORI0"))
            Me.Fields("ZUKEI0").Value = CDec(.Item("ZAIK0"))
            Me.Fields("UKEI0").Value = CDec(.Item("UKEI0"))

            ' Groups 1 to 7 repeat group 0's five assignments with the suffix changed. Adding a
            ' group needs all five report fields and all five table columns, or the lookup by name
            ' fails.
            Me.Fields("URKEI1").Value = CDec(.Item("URKEI1"))
            Me.Fields("LOSS1").Value = CDec(.Item("LOSS1"))
            Me.Fields("SORI1").Value = CDec(.Item("SORI1"))
            Me.Fields("ZUKEI1").Value = CDec(.Item("ZAIK1"))
            Me.Fields("UKEI1").Value = CDec(.Item("UKEI1"))


            Me.Fields("URKEI2").Value = CDec(.Item("URKEI2"))
            Me.Fields("LOSS2").Value = CDec(.Item("LOSS2"))
            Me.Fields("SORI2").Value = CDec(.Item("SORI2"))
            Me.Fields("ZUKEI2").Value = CDec(.Item("ZAIK2"))
            Me.Fields("UKEI2").Value = CDec(.Item("UKEI2"))


            Me.Fields("URKEI3").Value = CDec(.Item("URKEI3"))
            Me.Fields("LOSS3").Value = CDec(.Item("LOSS3"))
            Me.Fields("SORI3").Value = CDec(.Item("SORI3"))
            Me.Fields("ZUKEI3").Value = CDec(.Item("ZAIK3"))
            Me.Fields("UKEI3").Value = CDec(.Item("UKEI3"))


            Me.Fields("URKEI4").Value = CDec(.Item("URKEI4"))
            Me.Fields("LOSS4").Value = CDec(.Item("LOSS4"))
            Me.Fields("SORI4").Value = CDec(.Item("SORI4"))
            Me.Fields("ZUKEI4").Value = CDec(.Item("ZAIK4"))
            Me.Fields("UKEI4").Value = CDec(.Item("UKEI4"))

            Me.Fields("URKEI5").Value = CDec(.Item("URKEI5"))
            Me.Fields("LOSS5").Value = CDec(.Item("LOSS5"))
            Me.Fields("SORI5").Value = CDec(.Item("SORI5"))
            Me.Fields("ZUKEI5").Value = CDec(.Item("ZAIK5"))
            Me.Fields("UKEI5").Value = CDec(.Item("UKEI5"))


            Me.Fields("URKEI6").Value = CDec(.Item("URKEI6"))
            Me.Fields("LOSS6").Value = CDec(.Item("LOSS6"))
            Me.Fields("SORI6").Value = CDec(.Item("SORI6"))
            Me.Fields("ZUKEI6").Value = CDec(.Item("ZAIK6"))
            Me.Fields("UKEI6").Value = CDec(.Item("UKEI6"))


            Me.Fields("URKEI7").Value = CDec(.Item("URKEI7"))
            Me.Fields("LOSS7").Value = CDec(.Item("LOSS7"))
            Me.Fields("SORI7").Value = CDec(.Item("SORI7"))
            Me.Fields("ZUKEI7").Value = CDec(.Item("ZAIK7"))
            Me.Fields("UKEI7").Value = CDec(.Item("UKEI7"))

            ' Amounts are shown in thousands with no decimals. For example, URKEI0 = 1,234,567
            ' gives 1234.567, which displays as "1,235".
            lblURKEI0.Text = Format(CDec(.Item("URKEI0")) / 1000, "#,##0")
            lblZUKEI0.Text = Format(CDec(.Item("ZAIK0")) / 1000, "#,##0")

            ' Every label is reassigned on every call, with "" in the guarded branch, so that text
            ' from the previous row is never left behind. The guard also keeps the Decimal divisor
            ' above zero, because dividing a Decimal by zero throws. The LOSS value is shown only
            ' when it is negative, and its sign is flipped. For example, LOSS0 = -30 and UKEI0 =
            ' 600 give 30 / 600 = 0.05, which displays as "5%".
            If CDec(.Item("UKEI0")) <= 0 Or CDec(.Item("LOSS0")) >= 0 Then
                lblLoss0.Text = ""
            Else
                lblLoss0.Text = Format(CDec(.Item("LOSS0")) * -1 / CDec(.Item("UKEI0")), "0%")
            End If

            ' The "0%" format multiplies by 100 and rounds to a whole number. For example, SORI0 =
            ' 250 and URKEI0 = 1000 give 0.25, which displays as "25%".
            If CDec(.Item("URKEI0")) <= 0 Or CDec(.Item("SORI0")) <= 0 Then
                lblSori0.Text = ""
            Else
                lblSori0.Text = Format(CDec(.Item("SORI0")) / CDec(.Item("URKEI0")), "0%")
            End If
            ' ZAIK is divided by URKEI, scaled by gintDateSA, and shown with one decimal place
            ' plus the suffix "D". For example, ZAIK0 = 500, URKEI0 = 2000 and gintDateSA = 30
            ' give 0.25 × 30 = 7.5, which displays as "7.5D".
            If CDec(.Item("ZAIK0")) <= 0 Or CDec(.Item("URKEI0")) <= 0 Then
                lblzukei0_r.Text = ""
            Else
                lblzukei0_r.Text = Format((CDec(.Item("ZAIK0")) / CDec(.Item("URKEI0"))) * gintDateSA, "0.0") & "D"
            End If

            ' The gdecUrkeiT index matches the column suffix, so the array must have at least
            ' eight entries (indexes 0 to 7). Each entry is used only as a divisor, and it is
            ' guarded to be above zero.
            If gdecUrkeiT(0) <= 0 Or CDec(.Item("URKEI0")) <= 0 Then
                lblurkeiR0_r.Text = ""
            Else
                lblurkeiR0_r.Text = Format(CDec(.Item("URKEI0")) / gdecUrkeiT(0), "0%")
            End If

            ' Group 1 repeats group 0's labels and adds one more ratio, lblurkei1_r. Groups 2 to 7
            ' follow the same layout.
            lblurkei1.Text = Format(CDec(.Item("URKEI1")) / 1000, "#,##0")
            lblzukei1.Text = Format(CDec(.Item("ZAIK1")) / 1000, "#,##0")
            If CDec(.Item("UKEI1")) <= 0 Or CDec(.Item("LOSS1")) >= 0 Then
                lblloss1.Text = ""
            Else
                lblloss1.Text = Format(CDec(.Item("LOSS1")) * -1 / CDec(.Item("UKEI1")), "0%")
            End If
            If CDec(.Item("URKEI1")) <= 0 Or CDec(.Item("SORI1")) <= 0 Then
                lblsori1.Text = ""
            Else
                lblsori1.Text = Format(CDec(.Item("SORI1")) / CDec(.Item("URKEI1")), "0%")
            End If
            ' This ratio compares group 1 with group 0 of the same row, not with gdecUrkeiT. For
            ' example, URKEI1 = 300 and URKEI0 = 1200 give "25%". When URKEI0 is 0 or less, the
            ' label is blank in every group.
            If CDec(.Item("URKEI1")) <= 0 Or CDec(.Item("URKEI0")) <= 0 Then
                lblurkei1_r.Text = ""
            Else
                lblurkei1_r.Text = Format(CDec(.Item("URKEI1")) / CDec(.Item("URKEI0")), "0%")
            End If
            If CDec(.Item("ZAIK1")) <= 0 Or CDec(.Item("URKEI1")) <= 0 Then
                lblzukei1_r.Text = ""
            Else
                lblzukei1_r.Text = Format((CDec(.Item("ZAIK1")) / CDec(.Item("URKEI1"))) * gintDateSA, "0.0") & "D"
            End If

            If gdecUrkeiT(1) <= 0 Or CDec(.Item("URKEI1")) <= 0 Then
                lblurkeiR1_r.Text = ""
            Else
                lblurkeiR1_r.Text = Format(CDec(.Item("URKEI1")) / gdecUrkeiT(1), "0%")
            End If


            ' Group 2 follows the same label pattern as group 1. Only the suffix changes.
            lblurkei2.Text = Format(CDec(.Item("URKEI2")) / 1000, "#,##0")
            lblzukei2.Text = Format(CDec(.Item("ZAIK2")) / 1000, "#,##0")
            If CDec(.Item("UKEI2")) <= 0 Or CDec(.Item("LOSS2")) >= 0 Then
                lblloss2.Text = ""
            Else
                lblloss2.Text = Format(CDec(.Item("LOSS2")) * -1 / CDec(.Item("UKEI2")), "0%")
            End If
            If CDec(.Item("URKEI2")) <= 0 Or CDec(.Item("SORI2")) <= 0 Then
                lblsori2.Text = ""
            Else
                lblsori2.Text = Format(CDec(.Item("SORI2")) / CDec(.Item("URKEI2")), "0%")
            End If
            If CDec(.Item("URKEI2")) <= 0 Or CDec(.Item("URKEI0")) <= 0 Then
                lblurkei2_r.Text = ""
            Else
                lblurkei2_r.Text = Format(CDec(.Item("URKEI2")) / CDec(.Item("URKEI0")), "0%")
            End If
            If CDec(.Item("ZAIK2")) <= 0 Or CDec(.Item("URKEI2")) <= 0 Then
                lblzukei2_r.Text = ""
            Else
                lblzukei2_r.Text = Format((CDec(.Item("ZAIK2")) / CDec(.Item("URKEI2"))) * gintDateSA, "0.0") & "D"
            End If

            ' A non-positive total in gdecUrkeiT(2) blanks only this label. The other ratios in
            ' group 2 do not depend on gdecUrkeiT.
            If gdecUrkeiT(2) <= 0 Or CDec(.Item("URKEI2")) <= 0 Then
                lblurkeiR2_r.Text = ""
            Else
                lblurkeiR2_r.Text = Format(CDec(.Item("URKEI2")) / gdecUrkeiT(2), "0%")
            End If


            ' Group 3 follows the same label pattern as group 1.
            lblurkei3.Text = Format(CDec(.Item("URKEI3")) / 1000, "#,##0")
            lblzukei3.Text = Format(CDec(.Item("ZAIK3")) / 1000, "#,##0")
            If CDec(.Item("UKEI3")) <= 0 Or CDec(.Item("LOSS3")) >= 0 Then
                lblloss3.Text = ""
            Else
                lblloss3.Text = Format(CDec(.Item("LOSS3")) * -1 / CDec(.Item("UKEI3")), "0%")
            End If
            If CDec(.Item("URKEI3")) <= 0 Or CDec(.Item("SORI3")) <= 0 Then
                lblsori3.Text = ""
            Else
                lblsori3.Text = Format(CDec(.Item("SORI3")) / CDec(.Item("URKEI3")), "0%")
            End If
            If CDec(.Item("URKEI3")) <= 0 Or CDec(.Item("URKEI0")) <= 0 Then
                lblurkei3_r.Text = ""
            Else
                lblurkei3_r.Text = Format(CDec(.Item("URKEI3")) / CDec(.Item("URKEI0")), "0%")
            End If
            If CDec(.Item("ZAIK3")) <= 0 Or CDec(.Item("URKEI3")) <= 0 Then
                lblzukei3_r.Text = ""
            Else
                lblzukei3_r.Text = Format((CDec(.Item("ZAIK3")) / CDec(.Item("URKEI3"))) * gintDateSA, "0.0") & "D"
            End If

            If gdecUrkeiT(3) <= 0 Or CDec(.Item("URKEI3")) <= 0 Then
                lblurkeiR3_r.Text = ""
            Else
                lblurkeiR3_r.Text = Format(CDec(.Item("URKEI3")) / gdecUrkeiT(3), "0%")
            End If


            ' Group 4 follows the same label pattern as group 1.
            lblurkei4.Text = Format(CDec(.Item("URKEI4")) / 1000, "#,##0")
            lblzukei4.Text = Format(CDec(.Item("ZAIK4")) / 1000, "#,##0")
            If CDec(.Item("UKEI4")) <= 0 Or CDec(.Item("LOSS4")) >= 0 Then
                lblloss4.Text = ""
            Else
                lblloss4.Text = Format(CDec(.Item("LOSS4")) * -1 / CDec(.Item("UKEI4")), "0%")
            End If
            If CDec(.Item("URKEI4")) <= 0 Or CDec(.Item("SORI4")) <= 0 Then
                lblsori4.Text = ""
            Else
                lblsori4.Text = Format(CDec(.Item("SORI4")) / CDec(.Item("URKEI4")), "0%")
            End If
            If CDec(.Item("URKEI4")) <= 0 Or CDec(.Item("URKEI0")) <= 0 Then
                lblurkei4_r.Text = ""
            Else
                lblurkei4_r.Text = Format(CDec(.Item("URKEI4")) / CDec(.Item("URKEI0")), "0%")
            End If
            If CDec(.Item("ZAIK4")) <= 0 Or CDec(.Item("URKEI4")) <= 0 Then
                lblzukei4_r.Text = ""
            Else
                lblzukei4_r.Text = Format((CDec(.Item("ZAIK4")) / CDec(.Item("URKEI4"))) * gintDateSA, "0.0") & "D"
            End If

            If gdecUrkeiT(4) <= 0 Or CDec(.Item("URKEI4")) <= 0 Then
                lblurkeiR4_r.Text = ""
            Else
                lblurkeiR4_r.Text = Format(CDec(.Item("URKEI4")) / gdecUrkeiT(4), "0%")
            End If


            ' Group 5 follows the same label pattern as group 1.
            lblurkei5.Text = Format(CDec(.Item("URKEI5")) / 1000, "#,##0")
            lblzukei5.Text = Format(CDec(.Item("ZAIK5")) / 1000, "#,##0")
            If CDec(.Item("UKEI5")) <= 0 Or CDec(.Item("LOSS5")) >= 0 Then
                lblloss5.Text = ""
            Else
                lblloss5.Text = Format(CDec(.Item("LOSS5")) * -1 / CDec(.Item("UKEI5")), "0%")
            End If
            If CDec(.Item("URKEI5")) <= 0 Or CDec(.Item("SORI5")) <= 0 Then
                lblsori5.Text = ""
            Else
                lblsori5.Text = Format(CDec(.Item("SORI5")) / CDec(.Item("URKEI5")), "0%")
            End If
            If CDec(.Item("URKEI5")) <= 0 Or CDec(.Item("URKEI0")) <= 0 Then
                lblurkei5_r.Text = ""
            Else
                lblurkei5_r.Text = Format(CDec(.Item("URKEI5")) / CDec(.Item("URKEI0")), "0%")
            End If
            If CDec(.Item("ZAIK5")) <= 0 Or CDec(.Item("URKEI5")) <= 0 Then
                lblzukei5_r.Text = ""
            Else
                lblzukei5_r.Text = Format((CDec(.Item("ZAIK5")) / CDec(.Item("URKEI5"))) * gintDateSA, "0.0") & "D"
            End If

            If gdecUrkeiT(5) <= 0 Or CDec(.Item("URKEI5")) <= 0 Then
                lblurkeiR5_r.Text = ""
            Else
                lblurkeiR5_r.Text = Format(CDec(.Item("URKEI5")) / gdecUrkeiT(5), "0%")
            End If


            ' Group 6 follows the same label pattern as group 1.
            lblurkei6.Text = Format(CDec(.Item("URKEI6")) / 1000, "#,##0")
            lblzukei6.Text = Format(CDec(.Item("ZAIK6")) / 1000, "#,##0")
            If CDec(.Item("UKEI6")) <= 0 Or CDec(.Item("LOSS6")) >= 0 Then
                lblloss6.Text = ""
            Else
                lblloss6.Text = Format(CDec(.Item("LOSS6")) * -1 / CDec(.Item("UKEI6")), "0%")
            End If
            If CDec(.Item("URKEI6")) <= 0 Or CDec(.Item("SORI6")) <= 0 Then
                lblsori6.Text = ""
            Else
                lblsori6.Text = Format(CDec(.Item("SORI6")) / CDec(.Item("URKEI6")), "0%")
            End If
            If CDec(.Item("URKEI6")) <= 0 Or CDec(.Item("URKEI0")) <= 0 Then
                lblurkei6_r.Text = ""
            Else
                lblurkei6_r.Text = Format(CDec(.Item("URKEI6")) / CDec(.Item("URKEI0")), "0%")
            End If
            If CDec(.Item("ZAIK6")) <= 0 Or CDec(.Item("URKEI6")) <= 0 Then
                lblzukei6_r.Text = ""
            Else
                lblzukei6_r.Text = Format((CDec(.Item("ZAIK6")) / CDec(.Item("URKEI6"))) * gintDateSA, "0.0") & "D"
            End If

            If gdecUrkeiT(6) <= 0 Or CDec(.Item("URKEI6")) <= 0 Then
                lblurkeiR6_r.Text = ""
            Else
                lblurkeiR6_r.Text = Format(CDec(.Item("URKEI6")) / gdecUrkeiT(6), "0%")
            End If


            ' Group 7 is the last group read, so columns with suffix 7 are the highest this
            ' handler reads.
            lblurkei7.Text = Format(CDec(.Item("URKEI7")) / 1000, "#,##0")
            lblzukei7.Text = Format(CDec(.Item("ZAIK7")) / 1000, "#,##0")
            If CDec(.Item("UKEI7")) <= 0 Or CDec(.Item("LOSS7")) >= 0 Then
                lblloss7.Text = ""
            Else
                lblloss7.Text = Format(CDec(.Item("LOSS7")) * -1 / CDec(.Item("UKEI7")), "0%")
            End If
            If CDec(.Item("URKEI7")) <= 0 Or CDec(.Item("SORI7")) <= 0 Then
                lblsori7.Text = ""
            Else
                lblsori7.Text = Format(CDec(.Item("SORI7")) / CDec(.Item("URKEI7")), "0%")
            End If
            If CDec(.Item("URKEI7")) <= 0 Or CDec(.Item("URKEI0")) <= 0 Then
                lblurkei7_r.Text = ""
            Else
                lblurkei7_r.Text = Format(CDec(.Item("URKEI7")) / CDec(.Item("URKEI0")), "0%")
            End If
            If CDec(.Item("ZAIK7")) <= 0 Or CDec(.Item("URKEI7")) <= 0 Then
                lblzukei7_r.Text = ""
            Else
                lblzukei7_r.Text = Format((CDec(.Item("ZAIK7")) / CDec(.Item("URKEI7"))) * gintDateSA, "0.0") & "D"
            End If

            ' Index 7 is the highest index read from gdecUrkeiT.
            If gdecUrkeiT(7) <= 0 Or CDec(.Item("URKEI7")) <= 0 Then
                lblurkeiR7_r.Text = ""
            Else
                lblurkeiR7_r.Text = Format(CDec(.Item("URKEI7")) / gdecUrkeiT(7), "0%")
            End If

        End With

        ' The index advances only after the row has been fully read. Any conversion failure above
        ' therefore leaves mintI on the failing row.
        mintI = mintI + 1

        'コントロールフレームの進捗バー
        gcntFP.mcntFPintPbar(1) = mintI
        ' Before this call, mcntFPintPbar(1) is set to the number of rows fetched so far, which
        ' equals the new mintI. The display is refreshed once per row.
        gcntFP.cntsubFP_Disp(6)

        ' Returning EOF = False tells ActiveReports that the fields now hold a record to render,
        ' and it will call this handler again for the next one.
        eArgs.EOF = False

    End Sub

End Class
