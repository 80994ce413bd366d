' Shows the search conditions of a report in its header labels, as part of an ActiveReports report
' class. Each row of a title table fills one of ten fixed label groups. The row index decides
' which group is used. A group shows a name and a start value, and it also shows a "to" part when
' its row asks for a range.
Option Explicit On
Imports DataDynamics.ActiveReports 
Imports DataDynamics.ActiveReports.Document 

Imports common.cBATTYUKNG

Imports common.cKENSAKU
Imports common.cMSTRCH
Imports common.cfePRINT
Imports common.cMyEnumDef
Imports common.cSKCMNCL
Partial Public Class RptSK2512B_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

    ''' <summary>
    ''' Reads rows 0 through intmax of dtbTitle, each with NAME, FROM, TOFLAG and TO columns, and
    ''' writes each row into label group N, where N is the row index plus one. Labels are only ever
    ''' made visible here, never hidden.
    ''' </summary>
    Private Sub Sub検索条件設定(ByVal dtbTitle As DataTable, ByVal intmax As Integer)

        Dim intCnt As Integer
        Dim dtrHead1 As DataRow

        ' The bound is inclusive, so intmax is the index of the last row, not a row count. It must
        ' be at most dtbTitle.Rows.Count - 1, or Rows(intCnt) throws. A negative intmax skips the
        ' loop entirely.
        For intCnt = 0 To intmax
            dtrHead1 = dtbTitle.Rows(intCnt)

            ' Only indices 0 to 9 have a Case. With intmax = 12, rows 10 to 12 are still read but
            ' change nothing on the report.
            Select Case intCnt
                '①
                Case 0
                    ' The Kara and To labels are shown only when TOFLAG is 1. For any other value
                    ' they are left as they were before this call. TO is read only in this branch,
                    ' so it may be DBNull when TOFLAG is not 1. A DBNull TOFLAG makes CInt throw.
                    If CInt(dtrHead1("TOFLAG")) = 1 Then
                        Me.lbl1Kara.Visible = True
                        Me.lbl1To.Visible = True
                        Me.lbl1To.Text = CStr(dtrHead1("TO"))
                    End If

                    ' The name and FROM labels are shown for every row reached. CStr throws on a
                    ' DBNull NAME or FROM.
                    Me.lbl1.Visible = True
                    Me.lbl1From.Visible = True
                    Me.lbl1.Text = CStr(dtrHead1("NAME"))
                    Me.lbl1From.Text = CStr(dtrHead1("FROM"))
                    '②
                Case 1
                    ' Same pattern as group 1. Example: with intmax = 2 and TOFLAG values 1, 0, 1,
                    ' groups 1 and 3 show a range, group 2 shows a single value, and groups 4 to
                    ' 10 stay untouched.
                    If CInt(dtrHead1("TOFLAG")) = 1 Then
                        Me.lbl2Kara.Visible = True
                        Me.lbl2To.Visible = True
                        Me.lbl2To.Text = CStr(dtrHead1("TO"))
                    End If

                    Me.lbl2.Visible = True
                    Me.lbl2From.Visible = True
                    Me.lbl2.Text = CStr(dtrHead1("NAME"))
                    Me.lbl2From.Text = CStr(dtrHead1("FROM"))
                    '③
                Case 2
                    If CInt(dtrHead1("TOFLAG")) = 1 Then
                        Me.lbl3Kara.Visible = True
                        Me.lbl3To.Visible = True
                        Me.lbl3To.Text = CStr(dtrHead1("TO"))
                    End If

                    Me.lbl3.Visible = True
                    Me.lbl3From.Visible = True
                    Me.lbl3.Text = CStr(dtrHead1("NAME"))
                    Me.lbl3From.Text = CStr(dtrHead1("FROM"))
                    '④
                Case 3
                    If CInt(dtrHead1("TOFLAG")) = 1 Then
                        Me.lbl4Kara.Visible = True
                        Me.lbl4To.Visible = True
                        Me.lbl4To.Text = CStr(dtrHead1("TO"))
                    End If

                    Me.lbl4.Visible = True
                    Me.lbl4From.Visible = True
                    Me.lbl4.Text = CStr(dtrHead1("NAME"))
                    Me.lbl4From.Text = CStr(dtrHead1("FROM"))
                    '⑤
                Case 4
                    If CInt(dtrHead1("TOFLAG")) = 1 Then
                        Me.lbl5Kara.Visible = True
                        Me.lbl5To.Visible = True
                        Me.lbl5To.Text = CStr(dtrHead1("TO"))
                    End If

                    Me.lbl5.Visible = True
                    Me.lbl5From.Visible = True
                    Me.lbl5.Text = CStr(dtrHead1("NAME"))
                    Me.lbl5From.Text = CStr(dtrHead1("FROM"))
                    '⑥
                Case 5
                    If CInt(dtrHead1("TOFLAG")) = 1 Then
                        Me.lbl6Kara.Visible = True
                        Me.lbl6To.Visible = True
                        Me.lbl6To.Text = CStr(dtrHead1("TO"))
                    End If

                    Me.lbl6.Visible = True
                    Me.lbl6From.Visible = True
                    Me.lbl6.Text = CStr(dtrHead1("NAME"))
                    Me.lbl6From.Text = CStr(dtrHead1("FROM"))
                    '⑦
                Case 6
                    If CInt(dtrHead1("TOFLAG")) = 1 Then
                        Me.lbl7Kara.Visible = True
                        Me.lbl7To.Visible = True
                        Me.lbl7To.Text = CStr(dtrHead1("TO"))
                    End If

                    Me.lbl7.Visible = True
                    Me.lbl7From.Visible = True
                    Me.lbl7.Text = CStr(dtrHead1("NAME"))
                    Me.lbl7From.Text = CStr(dtrHead1("FROM"))
                    '⑧
                Case 7
                    If CInt(dtrHead1("TOFLAG")) = 1 Then
                        Me.lbl8Kara.Visible = True
                        Me.lbl8To.Visible = True
                        Me.lbl8To.Text = CStr(dtrHead1("TO"))
                    End If

                    Me.lbl8.Visible = True
                    Me.lbl8From.Visible = True
                    Me.lbl8.Text = CStr(dtrHead1("NAME"))
                    Me.lbl8From.Text = CStr(dtrHead1("FROM"))
                    '⑨
                Case 8
                    If CInt(dtrHead1("TOFLAG")) = 1 Then
                        Me.lbl9Kara.Visible = True
                        Me.lbl9To.Visible = True
                        Me.lbl9To.Text = CStr(dtrHead1("TO"))
                    End If

                    Me.lbl9.Visible = True
                    Me.lbl9From.Visible = True
                    Me.lbl9.Text = CStr(dtrHead1("NAME"))
                    Me.lbl9From.Text = CStr(dtrHead1("FROM"))
                    '⑩
                Case 9
                    ' The tenth and last group. Adding an eleventh condition needs both new labels
                    ' and a new Case here.
                    If CInt(dtrHead1("TOFLAG")) = 1 Then
                        Me.lbl10Kara.Visible = True
                        Me.lbl10To.Visible = True
                        Me.lbl10To.Text = CStr(dtrHead1("TO"))
                    End If

                    ' When TOFLAG is not 1, group 10 ends up showing only its name and FROM value.
                    Me.lbl10.Visible = True
                    Me.lbl10From.Visible = True
                    Me.lbl10.Text = CStr(dtrHead1("NAME"))
                    Me.lbl10From.Text = CStr(dtrHead1("FROM"))

            End Select
        Next
    End Sub


End Class
