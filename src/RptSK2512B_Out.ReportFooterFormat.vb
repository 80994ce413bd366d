' Fills the report footer's display labels from hidden numeric text boxes for eight column groups,
' numbered 0 through 7, when ActiveReports formats the footer. Each group reads its own text boxes
' into shared working variables, then writes formatted labels: amounts in thousands, a loss
' percentage, a percentage of curSori over curUrikin, and a day count. Groups 1 to 7 also show
' their curUrikin as a percentage of group 0's curUrikin. The groups run in sequence and each one
' overwrites the working variables before using them.
Partial Public Class RptSK2512B_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

    ''' <summary>
    ''' Runs once per footer render. Every text box read here must hold text that CDec accepts, or
    ''' the conversion raises an exception and no labels after that point are filled.
    ''' </summary>
    Private Sub ReportFooter_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportFooter.Format

        ' These four working values are reused by every group, and each group reassigns all of
        ' them before any label is computed.
        Dim curUrikin As Decimal = 0
        Dim curLoss As Decimal = 0
        Dim curSori As Decimal = 0
        Dim curUkei As Decimal = 0

        Dim curAverageU As Decimal = 0
        ' curAverageS is set only here, from group 0's txtpurkei0, and never reassigned. It is the
        ' divisor for each later group's _r percentage.
        Dim curAverageS As Decimal = 0

        'XX期
        curUrikin = CDec(txtpurkei0.Text)
        curLoss = CDec(txtploss0.Text)
        curSori = CDec(txtpsori0.Text)
        curUkei = CDec(txtpukei0.Text)

        curAverageU = CDec(txtpzukei0.Text)
        ' group 0 has no lblpurkei0_r label, so curAverageS is not used again until group 1.
        curAverageS = CDec(txtpurkei0.Text)

        'XX期
        lblpurkei0.Text = Format(curUrikin / 1000, "#,##0")

        ' Dividing by 1000 before applying "#,##0" shows the value in thousands, rounded with a
        ' thousands separator, e.g. 1234567 becomes "1,235".
        lblpzukei0.Text = Format(curAverageU / 1000, "#,##0")

        ' The label is left blank unless curLoss is negative and curUkei is positive. The curUkei
        ' test also keeps the division below from dividing by zero.
        If (curLoss >= 0) Or (curUkei <= 0) Then
            lblploss0.Text = ""
        Else
            ' Negating turns the negative curLoss into a positive rate, and "0%" multiplies by 100
            ' and rounds, e.g. -5000 / 100000 = 0.05 gives "5%".
            lblploss0.Text = Format((curLoss * -1) / curUkei, "0%")
        End If

        ' Only positive curSori over positive curUrikin is shown, so zero sales cannot reach the
        ' division.
        If (curSori <= 0) Or (curUrikin <= 0) Then
            lblpsori0.Text = ""
        Else
            ' e.g. curSori 256000 / curUrikin 1000000 = 0.256, which "0%" shows as "26%".
            lblpsori0.Text = Format(curSori / curUrikin, "0%")
        End If

        'ADD 2014/06/02 START
        If (curAverageU <= 0) Or (curUrikin <= 0) Then
            lblpzukei0_r.Text = ""
        Else
            ' The ratio is scaled by gintDateSA and shown with one decimal plus "D", e.g. 300000 /
            ' 1000000 * 30 = 9 gives "9.0D".
            lblpzukei0_r.Text = Format((curAverageU / curUrikin) * gintDateSA, "0.0") + "D"
        End If
        'ADD 2014/06/02 END

        'XX期
        curUrikin = CDec(txtpurkei1.Text)
        curLoss = CDec(txtploss1.Text)
        curSori = CDec(txtpsori1.Text)
        curUkei = CDec(txtpukei1.Text)

        ' curAverageS is deliberately not reloaded here, so it still holds group 0's curUrikin.
        curAverageU = CDec(txtpzukei1.Text)

        'XX期
        lblpurkei1.Text = Format(curUrikin / 1000, "#,##0")

        lblpzukei1.Text = Format(curAverageU / 1000, "#,##0")

        If (curLoss >= 0) Or (curUkei <= 0) Then
            lblploss1.Text = ""
        Else
            lblploss1.Text = Format((curLoss * -1) / curUkei, "0%")
        End If

        If (curSori <= 0) Or (curUrikin <= 0) Then
            lblpsori1.Text = ""
        Else
            lblpsori1.Text = Format(curSori / curUrikin, "0%")
        End If

        'ADD 2014/06/02 START

        If (curUrikin <= 0) Or (curAverageS <= 0) Then
            lblpurkei1_r.Text = ""
        Else
            ' e.g. group 1 curUrikin 1200000 / group 0 curUrikin 1000000 = 1.2 gives "120%".
            lblpurkei1_r.Text = Format(curUrikin / curAverageS, "0%")
        End If

        If (curAverageU <= 0) Or (curUrikin <= 0) Then
            lblpzukei1_r.Text = ""
        Else
            lblpzukei1_r.Text = Format((curAverageU / curUrikin) * gintDateSA, "0.0") + "D"
        End If
        'ADD 2014/06/02 END

        'XX期
        curUrikin = CDec(txtpurkei2.Text)
        curLoss = CDec(txtploss2.Text)
        curSori = CDec(txtpsori2.Text)
        curUkei = CDec(txtpukei2.Text)

        curAverageU = CDec(txtpzukei2.Text)

        'XX期
        lblpurkei2.Text = Format(curUrikin / 1000, "#,##0")

        lblpzukei2.Text = Format(curAverageU / 1000, "#,##0")

        If (curLoss >= 0) Or (curUkei <= 0) Then
            lblploss2.Text = ""
        Else
            lblploss2.Text = Format((curLoss * -1) / curUkei, "0%")
        End If

        If (curSori <= 0) Or (curUrikin <= 0) Then
            lblpsori2.Text = ""
        Else
            lblpsori2.Text = Format(curSori / curUrikin, "0%")
        End If

        'ADD 2014/06/02 START
        If (curUrikin <= 0) Or (curAverageS <= 0) Then
            lblpurkei2_r.Text = ""
        Else
            lblpurkei2_r.Text = Format(curUrikin / curAverageS, "0%")
        End If

        If (curAverageU <= 0) Or (curUrikin <= 0) Then
            lblpzukei2_r.Text = ""
        Else
            lblpzukei2_r.Text = Format((curAverageU / curUrikin) * gintDateSA, "0.0") + "D"
        End If
        'ADD 2014/06/02 END

        'XX期
        curUrikin = CDec(txtpurkei3.Text)
        curLoss = CDec(txtploss3.Text)
        curSori = CDec(txtpsori3.Text)
        curUkei = CDec(txtpukei3.Text)

        curAverageU = CDec(txtpzukei3.Text)

        'XX期
        lblpurkei3.Text = Format(curUrikin / 1000, "#,##0")

        lblpzukei3.Text = Format(curAverageU / 1000, "#,##0")

        If (curLoss >= 0) Or (curUkei <= 0) Then
            lblploss3.Text = ""
        Else
            lblploss3.Text = Format((curLoss * -1) / curUkei, "0%")
        End If

        If (curSori <= 0) Or (curUrikin <= 0) Then
            lblpsori3.Text = ""
        Else
            lblpsori3.Text = Format(curSori / curUrikin, "0%")
        End If

        'ADD 2014/06/02 START

        If (curUrikin <= 0) Or (curAverageS <= 0) Then
            lblpurkei3_r.Text = ""
        Else
            lblpurkei3_r.Text = Format(curUrikin / curAverageS, "0%")
        End If

        If (curAverageU <= 0) Or (curUrikin <= 0) Then
            lblpzukei3_r.Text = ""
        Else
            lblpzukei3_r.Text = Format((curAverageU / curUrikin) * gintDateSA, "0.0") + "D"
        End If
        'ADD 2014/06/02 END

        'XX期
        curUrikin = CDec(txtpurkei4.Text)
        curLoss = CDec(txtploss4.Text)
        curSori = CDec(txtpsori4.Text)
        curUkei = CDec(txtpukei4.Text)

        curAverageU = CDec(txtpzukei4.Text)

        'XX期
        lblpurkei4.Text = Format(curUrikin / 1000, "#,##0")
        ' From here on, the thousands and percentage rules match group 0 exactly; only the text
        ' boxes and labels differ.
        lblpzukei4.Text = Format(curAverageU / 1000, "#,##0")

        If (curLoss >= 0) Or (curUkei <= 0) Then
            lblploss4.Text = ""
        Else
            lblploss4.Text = Format((curLoss * -1) / curUkei, "0%")
        End If

        If (curSori <= 0) Or (curUrikin <= 0) Then
            lblpsori4.Text = ""
        Else
            lblpsori4.Text = Format(curSori / curUrikin, "0%")
        End If

        'ADD 2014/06/02 START
        If (curUrikin <= 0) Or (curAverageS <= 0) Then
            lblpurkei4_r.Text = ""
        Else
            lblpurkei4_r.Text = Format(curUrikin / curAverageS, "0%")
        End If

        If (curAverageU <= 0) Or (curUrikin <= 0) Then
            lblpzukei4_r.Text = ""
        Else
            lblpzukei4_r.Text = Format((curAverageU / curUrikin) * gintDateSA, "0.0") + "D"
        End If
        'ADD 2014/06/02 END

        'XX期
        curUrikin = CDec(txtpurkei5.Text)
        curLoss = CDec(txtploss5.Text)
        curSori = CDec(txtpsori5.Text)
        curUkei = CDec(txtpukei5.Text)

        curAverageU = CDec(txtpzukei5.Text)

        'XX期
        lblpurkei5.Text = Format(curUrikin / 1000, "#,##0")
        lblpzukei5.Text = Format(curAverageU / 1000, "#,##0")

        If (curLoss >= 0) Or (curUkei <= 0) Then
            lblploss5.Text = ""
        Else
            ' The same guard as group 0 applies: the rate is computed only for a negative curLoss
            ' over a positive curUkei.
            lblploss5.Text = Format((curLoss * -1) / curUkei, "0%")
        End If

        If (curSori <= 0) Or (curUrikin <= 0) Then
            lblpsori5.Text = ""
        Else
            lblpsori5.Text = Format(curSori / curUrikin, "0%")
        End If

        'ADD 2014/06/02 START
        If (curUrikin <= 0) Or (curAverageS <= 0) Then
            lblpurkei5_r.Text = ""
        Else
            lblpurkei5_r.Text = Format(curUrikin / curAverageS, "0%")
        End If

        If (curAverageU <= 0) Or (curUrikin <= 0) Then
            lblpzukei5_r.Text = ""
        Else
            lblpzukei5_r.Text = Format((curAverageU / curUrikin) * gintDateSA, "0.0") + "D"
        End If
        'ADD 2014/06/02 END

        'XX期
        curUrikin = CDec(txtpurkei6.Text)
        curLoss = CDec(txtploss6.Text)
        curSori = CDec(txtpsori6.Text)
        curUkei = CDec(txtpukei6.Text)

        curAverageU = CDec(txtpzukei6.Text)

        'XX期
        lblPurkei6.Text = Format(curUrikin / 1000, "#,##0")
        lblpzukei6.Text = Format(curAverageU / 1000, "#,##0")

        If (curLoss >= 0) Or (curUkei <= 0) Then
            lblploss6.Text = ""
        Else
            lblploss6.Text = Format((curLoss * -1) / curUkei, "0%")
        End If

        If (curSori <= 0) Or (curUrikin <= 0) Then
            lblpsori6.Text = ""
        Else
            lblpsori6.Text = Format(curSori / curUrikin, "0%")
        End If

        'ADD 2014/06/02 START

        If (curUrikin <= 0) Or (curAverageS <= 0) Then
            lblpurkei6_r.Text = ""
        Else
            ' The divisor is still the curAverageS value captured from group 0.
            lblpurkei6_r.Text = Format(curUrikin / curAverageS, "0%")
        End If

        If (curAverageU <= 0) Or (curUrikin <= 0) Then
            lblpzukei6_r.Text = ""
        Else
            lblpzukei6_r.Text = Format((curAverageU / curUrikin) * gintDateSA, "0.0") + "D"
        End If
        'ADD 2014/06/02 END

        'XX期
        curUrikin = CDec(txtpurkei7.Text)
        curLoss = CDec(txtploss7.Text)
        curSori = CDec(txtpsori7.Text)
        curUkei = CDec(txtpukei7.Text)

        curAverageU = CDec(txtpzukei7.Text)

        'XX期
        lblpurkei7.Text = Format(curUrikin / 1000, "#,##0")
        lblpzukei7.Text = Format(curAverageU / 1000, "#,##0")

        If (curLoss >= 0) Or (curUkei <= 0) Then
            lblploss7.Text = ""
        Else
            lblploss7.Text = Format((curLoss * -1) / curUkei, "0%")
        End If

        If (curSori <= 0) Or (curUrikin <= 0) Then
            lblpsori7.Text = ""
        Else
            lblpsori7.Text = Format(curSori / curUrikin, "0%")
        End If

        'ADD 2014/06/02 START

        If (curUrikin <= 0) Or (curAverageS <= 0) Then
            lblpurkei7_r.Text = ""
        Else
            ' Group 7 is the last group to use curAverageS; when it is not positive, this label
            ' and every _r percentage before it are blank.
            lblpurkei7_r.Text = Format(curUrikin / curAverageS, "0%")
        End If

        If (curAverageU <= 0) Or (curUrikin <= 0) Then
            lblpzukei7_r.Text = ""
        Else
            ' The last day-count label uses the same gintDateSA multiplier as every earlier group,
            ' so all eight groups are shown on one scale.
            lblpzukei7_r.Text = Format((curAverageU / curUrikin) * gintDateSA, "0.0") + "D"
        End If
        'ADD 2014/06/02 END
    End Sub

End Class
