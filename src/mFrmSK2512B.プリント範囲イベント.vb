' Reacts to the print-range dialog gFrmプリント範囲: it fills the header and the date fields, chooses
' where focus starts, tracks focus on the dialog's fields, and turns the integer codes e into
' actions. gFrmプリント範囲_Out is the main path. Codes 5, 6, 7 and 8 each must first pass fnc実行条件チェック,
' which refuses while the dialog's mblnERR_On is set, and then Fncデータ取得実行. Only when both return
' True do they set gintPrintType and open the mFrmRptPrint viewer, write a PDF or write CSV. Focus
' codes 5, 102 and 105 open a free-selection list, guarded by module flags and by mintBakGot_e,
' which holds the last focus code.
Option Strict Off
Option Explicit On

Imports System.Data.OracleClient
Imports clsCommDB
Imports clsTENPO
Imports clsBUMON
Imports clsSYSTM
Imports clsTANTO
Imports cls共通処理
Imports cntFkeyPanel86
Imports cntHaedPanel86
Imports DataDynamics.ActiveReports.Viewer
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Export.Pdf
Imports SK2512B.mFrmSK2512B

Partial Public Class mFrmSK2512B
    Inherits System.Windows.Forms.Form

    Sub gFrmプリント範囲_TxtIn(ByVal e As Integer)

    End Sub

    Sub gFrmプリント範囲_ShownGo()

        With gFrmプリント範囲
            ' Slot 0 of the header is set before mcntHP_Disp runs, so the redrawn header shows
            ' gHeaderTitle; focus then starts in the store From field.
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_Disp()
            .txt店舗From.Focus()
        End With

    End Sub

    Sub gFrmプリント範囲_Disp_New_Go()
        'システム日付MIN/MAX作成
        With gobj日付管理
            'プロパティセット
            .mintStartDate = gintSTART_Date
            ' Start and end are both gintSTART_Date, so the ranges computed next come from that
            ' single value.
            .mintEndDate = gintSTART_Date
            .Fnc日付範囲取得()
            .Fnc年月範囲取得()

            ' The first date pair is opened to the widest bounds, while the second pair takes the
            ' computed month range; the numeric mask inserts the slashes, so 12345678 is shown as
            ' 1234/56/78.
            gFrmプリント範囲.txt年月日From.Text = "0000/00/00"
            gFrmプリント範囲.txt年月日２From.Text = Format(.mintStart月日付, "0000/00/00")
            gFrmプリント範囲.txt年月日To.Text = "9999/99/99"
            gFrmプリント範囲.txt年月日２To.Text = Format(.mintEnd月日付, "0000/00/00")
        End With

        'システム日付MIN/MAX作成　end
        With gFrmプリント範囲
            ' Only the exact value 99999 looks at item 1's flag: flag 1 focuses the store From
            ' field, any other flag focuses 年月日From, and every other gintIni処理店舗 focuses 日付From.
            If gintIni処理店舗 = 99999 Then
                If .gudt項目Data(1).mintFlag = 1 Then
                    .txt店舗From.Focus()
                Else
                    .txt年月日From.Focus()
                End If
            Else
                .txt日付From.Focus()
            End If

        End With
    End Sub

    Sub gFrmプリント範囲_TxtChg(ByVal e As Integer)

    End Sub

    Sub gFrmプリント範囲_Lost(ByVal e As Integer)


        ' Returns quietly when the dialog reference is already Nothing; otherwise the cancel flag
        ' is cleared whichever field e names.
        If gFrmプリント範囲 Is Nothing Then Exit Sub

        With gFrmプリント範囲

            .mblnChk_Cancel = False

        End With

    End Sub

    Sub gFrmプリント範囲_Rbn1Chg(ByVal e As Integer)

        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub


    Sub gFrmプリント範囲_Rbn2Chg(ByVal e As Integer)

        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub

    Sub gFrmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub

    Sub gFrmプリント範囲_Chk1Chg(ByVal e As Integer)
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select

    End Sub

    Sub gFrmプリント範囲_Chk2Chg(ByVal e As Integer)
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select

    End Sub

    Sub gFrmプリント範囲_Got(ByVal e As Integer)

        '============================================
        If mintBakGot_e = e Then Exit Sub
        ' Only a repeat of the immediately preceding code is skipped; after focus moves to another
        ' code, returning to this one runs the Select again.
        mintBakGot_e = e
        '============================================

        With gFrmプリント範囲

            Select Case e

                ' Each of the codes 5, 102 and 105 opens one list (store, department, season). Its
                ' flag is set after the call, so later Got events with that code skip the list for
                ' as long as the flag stays True.
                Case 5
                    'ＧＯＴ後最初のみ後処理を行う。
                    If mblntenpoFree_Get5 = False Then
                        .Sub店舗自由選択()
                        mblntenpoFree_Get5 = True
                    End If


                Case 102
                    'ＧＯＴ後最初のみ後処理を行う。
                    If mblnbumonFree_Get102 = False Then
                        .Sub部門自由選択()
                        mblnbumonFree_Get102 = True
                    End If

                Case 105
                    'ＧＯＴ後最初のみ後処理を行う。
                    If mblnkisetFree_Get105 = False Then
                        .Sub季節自由選択()
                        mblnkisetFree_Get105 = True
                    End If
            End Select

        End With

    End Sub

    '============= 1997/10/6 ADD E N D =================

#Region "プリント範囲フォームアクション"

    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)
        ' One viewer instance per call. Codes 5, 6 and 7 show it at most once and dispose it right
        ' after ShowDialog returns.
        Dim ActiveRepPrint As New mFrmRptPrint
        Dim FrmSK2512B_Set As FrmSK2512BA_設定
        Dim intPDFFileOut As Integer

        'FP用退避
        With gFrmプリント範囲
            ' Every code first resets the panel: progress values 20 and 0 are drawn with mode 6,
            ' then the message is emptied and redrawn with mode 5, so text left by a previous
            ' action is cleared.
            .CntFP.mcntFPintPbar(0) = 20
            .CntFP.mcntFPintPbar(1) = 0

            .CntFP.cntsubFP_Disp(6)

            .CntFP.mcntFPstrMsg = ""

            .CntFP.cntsubFP_Disp(5)

            Select Case e
                Case 3
                    ' Clears the department name label and sends focus back to the first field.
                    .lbl部門NmFrom.Text = ""
                    .txt店舗From.Focus()
                Case 17
                    FrmSK2512B_Set = New FrmSK2512BA_設定

                    ' The settings dialog is modal; the panel is redrawn with mode 1 only after it
                    ' closes.
                    FrmSK2512B_Set.ShowDialog()

                    FrmSK2512B_Set = Nothing

                    .CntFP.cntsubFP_Disp(1)
                Case 1
                    ' The dialog's glngIni担当者 is copied into this form's value before the dialog
                    ' is closed, and this form is closed after it.
                    glngIni担当者 = .glngIni担当者

                    .Close()

                    Me.Close()
                Case 5
                    'セット
                    If fnc実行条件チェック() = True Then
                        If Fncデータ取得実行() = True Then
                            ' gintPrintType is set just before each ShowDialog, and it is the only
                            ' value that differs between the viewer calls for codes 5, 6 and 7 (1,
                            ' 2 and 3).
                            gintPrintType = 1

                            ActiveRepPrint.ShowDialog()

                            ActiveRepPrint.Dispose()
                        End If
                    End If

                Case 6
                    If fnc実行条件チェック() = True Then
                        If Fncデータ取得実行() = True Then
                            gintPrintType = 2

                            With gobjCommDB
                                If .FncGET_MSG(24, 24) = True Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With

                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                            ' Refresh repaints the panel immediately, so message 24 is visible
                            ' while the modal viewer blocks. Message 25 replaces it once the
                            ' viewer returns.
                            gFrmプリント範囲.CntFP.Refresh()

                            ActiveRepPrint.ShowDialog()

                            ActiveRepPrint.Dispose()

                            With gobjCommDB
                                If .FncGET_MSG(25, 25) = True Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With

                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                        End If
                    End If
                Case 7
                    If fnc実行条件チェック() = True Then

                        If Fncデータ取得実行() = True Then

                            With gobjCommDB
                                ' Message 28 is shown before fncPDFFile_Out runs.
                                If .FncGET_MSG(28, 28) = True Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

                            intPDFFileOut = fncPDFFile_Out()


                            ' The PDF preview opens only when fncPDFFile_Out returns 0. Any other
                            ' result skips it.
                            If intPDFFileOut = 0 Then
                                gintPrintType = 3

                                ActiveRepPrint.ShowDialog()

                                ActiveRepPrint.Dispose()
                            End If

                        Else
                            With gobjCommDB
                                ' When the data fetch fails, the message is emptied and redrawn
                                ' instead of message 28 being shown.
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
                            End With

                            .CntFP.cntsubFP_Disp(5)
                        End If

                    End If

                Case 8
                    If fnc実行条件チェック() = True Then
                        If Fncデータ取得実行() = True Then
                            subＣＳＶ書出処理()

                            ' After the CSV is written, the message line is cleared.
                            .CntFP.mcntFPstrMsg = ""

                            .CntFP.cntsubFP_Disp(5)
                        End If
                    End If
            End Select

        End With
    End Sub

    '条件場チェック
    Private Function fnc実行条件チェック() As Boolean
        ' Returns True unless the dialog still reports an input error; in that case it shows
        ' message 17 and refuses to run.
        Dim blnTestPrint As Boolean = True

        With gFrmプリント範囲
            If .mblnERR_On = True Then
                With gobjCommDB
                    If .FncGET_MSG(17, 17) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                .CntFP.cntsubFP_Disp(5)

                ' Exit Function leaves before the final assignment, so the False result here comes
                ' from the function's default return value, not from blnTestPrint.
                blnTestPrint = False
                Exit Function
            End If
        End With

        fnc実行条件チェック = blnTestPrint
    End Function

#End Region

End Class
