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
Imports ActiveReports.Viewer
Imports ActiveReports
Imports ActiveReports.Export.Pdf
Imports SK2512B.mFrmSK2512B

Partial Public Class mFrmSK2512B
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies one item definition row into gudt項目Data(intI). Element 0 is not read, so strData
    ''' needs at least 19 elements (0 to 18). CInt and CLng throw on non-numeric text.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        Dim intW As Integer

        intW = intI
        gudt項目Data(intW).mstrName = strData(1)
        gudt項目Data(intW).mintFlag = CInt(strData(2))
        gudt項目Data(intW).mintKey = CInt(strData(3))
        gudt項目Data(intW).mintPosX = CInt(strData(4))
        gudt項目Data(intW).mintPosY = CInt(strData(5))
        gudt項目Data(intW).mintIndex = CInt(strData(6))
        gudt項目Data(intW).mintTabStop = CInt(strData(7))
        gudt項目Data(intW).mintHome = CInt(strData(8))
        gudt項目Data(intW).mintOrder = CInt(strData(9))
        gudt項目Data(intW).mintNoteFlag = CInt(strData(10))
        gudt項目Data(intW).mstrNoteContents = strData(11)
        ' Element 12 is read only when the item is shown (mintFlag = 1); otherwise the to-text
        ' flag is forced to 0.
        If gudt項目Data(intW).mintFlag = 1 Then
            gudt項目Data(intW).mintToTxtFlag = CInt(strData(12))
        Else
            gudt項目Data(intW).mintToTxtFlag = 0
        End If
        ' Item 16 keeps its initial range as text, with the To value trimmed. Every other item
        ' needs both values to parse as Long.
        If intI = 16 Then
            gudt項目Data(intW).mstrInitFrom = strData(13)
            gudt項目Data(intW).mstrInitTo = strData(14).Trim
        Else
            gudt項目Data(intW).mlngInitFrom = CLng(strData(13))
            gudt項目Data(intW).mlngInitTo = CLng(strData(14))
        End If
        gudt項目Data(intW).mintNnsMaxByte = CInt(strData(15))
        gudt項目Data(intW).mintCopyFlag = CInt(strData(16))
        gudt項目Data(intW).mstrMemo1 = strData(17)
        gudt項目Data(intW).mstrMemo2 = strData(18)

    End Sub

    ''' <summary>
    ''' Copies the first five command strings into slots 1 to 5, so strData(0) goes to slot 1. Extra
    ''' elements are ignored, and slots beyond a shorter array keep their old values.
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)
        Dim intI As Integer

        For intI = 0 To strData.GetUpperBound(0)
            Select Case intI
                Case 0
                    gudtCommandData(1).mstrConnand = strData(0)
                Case 1
                    gudtCommandData(2).mstrConnand = strData(1)
                Case 2
                    gudtCommandData(3).mstrConnand = strData(2)
                Case 3
                    gudtCommandData(4).mstrConnand = strData(3)
                Case 4
                    gudtCommandData(5).mstrConnand = strData(4)
                Case Else
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Copies one header row. Element 0 is not read, so strData needs 31 elements (0 to 30).
    ''' </summary>
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        Dim intW As Integer

        intW = intI
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm1 = strData(1)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm2 = strData(2)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm3 = strData(3)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm4 = strData(4)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm5 = strData(5)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm6 = strData(6)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm7 = strData(7)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm8 = strData(8)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm9 = strData(9)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm10 = strData(10)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm11 = strData(11)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm12 = strData(12)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm13 = strData(13)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm14 = strData(14)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm15 = strData(15)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm16 = strData(16)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm17 = strData(17)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm18 = strData(18)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm19 = strData(19)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm20 = strData(20)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm21 = strData(21)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm22 = strData(22)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm23 = strData(23)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm24 = strData(24)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm25 = strData(25)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm26 = strData(26)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm27 = strData(27)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm28 = strData(28)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm29 = strData(29)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm30 = strData(30)
    End Sub

    Sub gFrmプリント範囲_TxtIn(ByVal e As Integer)
        Dim intI As Integer

        intI = e

    End Sub

    Sub gFrmプリント範囲_ShownGo()

        With gFrmプリント範囲
            ' The title is set before mcntHP_Disp so the panel draws it.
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
            ' Start and end are the same date, so both ranges are derived from gintSTART_Date
            ' alone.
            .mintEndDate = gintSTART_Date
            .Fnc日付範囲取得()
            .Fnc年月範囲取得()

            ' The first date range defaults to fixed extremes that cover any value. The second
            ' uses the month range from the date manager, for example 12345678 formats as
            ' "1234/56/78".
            gFrmプリント範囲.txt年月日From.Text = "0000/00/00"
            gFrmプリント範囲.txt年月日２From.Text = Format(.mintStart月日付, "0000/00/00")
            gFrmプリント範囲.txt年月日To.Text = "9999/99/99"
            gFrmプリント範囲.txt年月日２To.Text = Format(.mintEnd月日付, "0000/00/00")
        End With

        'システム日付MIN/MAX作成　end
        With gFrmプリント範囲
            ' With store setting 99999, focus goes to the store field only when item 1 is shown,
            ' otherwise to the first date field. Any other setting starts at txt日付From.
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

        With gFrmプリント範囲

            Dim intW As Integer
            intW = e

        End With
    End Sub

    Sub gFrmプリント範囲_Lost(ByVal e As Integer)


        ' Checked before the With block so the handler does nothing when no form is set.
        If gFrmプリント範囲 Is Nothing Then Exit Sub

        With gFrmプリント範囲

            If .mblnChk_Cancel = False Then
                Dim intW As Integer
                intW = e
            End If

            ' Cleared on every call, so a cancel applies to one lost-focus event only.
            .mblnChk_Cancel = False

        End With

    End Sub

    Sub gFrmプリント範囲_Rbn1Chg(ByVal e As Integer)

        Dim intW As Integer
        intW = e

        Select Case intW
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub


    Sub gFrmプリント範囲_Rbn2Chg(ByVal e As Integer)

        Dim intW As Integer
        intW = e

        Select Case intW
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub

    Sub gFrmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Dim intI As Integer

        intI = e
        Select Case intI
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub

    Sub gFrmプリント範囲_Chk1Chg(ByVal e As Integer)
        Dim intI As Integer

        intI = e
        Select Case intI
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select

    End Sub

    Sub gFrmプリント範囲_Chk2Chg(ByVal e As Integer)
        Dim intI As Integer

        intI = e
        Select Case intI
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
        mintBakGot_e = e
        '============================================

        With gFrmプリント範囲

            Dim intW As Integer
            intW = e

            Select Case intW

                ' Index 5 is store, 102 department, 105 season. Each flag is set only after its
                ' selection returns, so if the selection throws, it runs again on the next focus.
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

    Private Sub subＣＳＶ書出処理()
        Dim strW As String
        Dim intI As Integer
        Dim strW1 As String

        ' Shows message 26 on the function panel before the save dialog opens.
        With gobjCommDB
            If .FncGET_MSG(26, 26) = True Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With

        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        ' Full-width and half-width spaces are removed from the title before use in the dialog
        ' caption and the file name.
        gobjCommDB.mstrCSV_Write_Title = _
            Replace(Replace(gHeaderTitle, "　", ""), " ", "") & _
             "ＣＳＶ書出し"

        ' With the ini flag at 1, the dialog opens in the last folder used. Otherwise it opens in
        ' the configured folder.
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If


        ' Default file name is the title without spaces, "_", the program id and ".csv".
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") _
                                        & "_" & gstrPGMID & ".csv"

        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"
        gobjCommDB.pfcCSV_Write_Main()

        strW1 = gobjCommDB.mstrCSV_Write_File_Name

        '実行結果が正常の時の処理文
        Select Case gobjCommDB.mintCSV_Write_Status
            ' Status 0 writes the head and then the items. Status 1 and 2 show messages 21 and 22,
            ' and any other status shows message 20.
            Case 0
                If fncCSV_Write_Head() = True Then
                    If fncCSV_Write_Item() = True Then
                        With gobjCommDB
                            If .FncGET_MSG(27, 27) = True Then
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                            End If
                        End With

                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                        ' The last folder is stored only when both the head and the item rows
                        ' succeed.
                        gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
                    End If
                End If

            Case 1
                With gobjCommDB
                    If .FncGET_MSG(21, 21) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With

            Case 2
                With gobjCommDB
                    If .FncGET_MSG(22, 22) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With

            Case Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With
        End Select
    End Sub


    ''' <summary>
    ''' Writes the first line, the title and program id in parentheses. It passes False where every
    ''' later row passes True. The title rows are written only if this line succeeds, and a failure
    ''' shows message 20.
    ''' </summary>
    Private Function fncCSV_Write_Head() As Boolean
        Dim strW As String

        strW = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & _
                     "(" & gstrPGMID & ")" & vbCrLf

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strW) = True Then
            If fncCSV_Write_Title() = True Then
                fncCSV_Write_Head = True
            Else
                fncCSV_Write_Head = False
            End If

        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            fncCSV_Write_Head = False
        End If
    End Function


    ''' <summary>
    ''' Writes the two column title rows. Both must have the same column count so group names sit
    ''' above their columns. Only header rows 1 and 3 are used.
    ''' </summary>
    Private Function fncCSV_Write_Title() As Boolean
        Dim strWork1(8) As String
        Dim intIndex As Integer
        Dim intM As Integer
        Dim intW As Integer
        Dim strW As String


        intIndex = 1
        strWork1(1) = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm1
        strWork1(2) = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm2
        strWork1(3) = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm3
        strWork1(4) = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm4
        strWork1(5) = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm5
        strWork1(6) = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm6
        strWork1(7) = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm7
        strWork1(8) = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm8

        strW = ""

        ' Two empty cells line up with header row 3 names 1 and 2 in the next row.
        intM = 3
        strW = strW & ","
        strW = strW & ","

        ' Each of the eight group names is repeated seven times, giving 2 + 8 × 7 = 58 cells.
        For intW = 1 To 8
            strW = strW & strWork1(intW) & ","
            strW = strW & strWork1(intW) & ","
            strW = strW & strWork1(intW) & ","
            strW = strW & strWork1(intW) & ","
            strW = strW & strWork1(intW) & ","
            strW = strW & strWork1(intW) & ","
            strW = strW & strWork1(intW) & ","
        Next

        ' Every cell, the last included, is followed by a comma.
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strW) = True Then

            '------- 項目行書出し ------
            intIndex = 3
            strW = ""

            ' Names 1 to 9 cover the first group. Each of the next seven blocks repeats names 3 to
            ' 9, giving 9 + 7 × 7 = 58 cells, matching the row above.
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm1 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm2 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm3 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm4 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm5 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm6 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm7 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm8 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm9 & ","

            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm3 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm4 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm5 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm6 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm7 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm8 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm9 & ","

            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm3 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm4 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm5 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm6 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm7 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm8 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm9 & ","

            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm3 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm4 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm5 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm6 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm7 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm8 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm9 & ","

            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm3 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm4 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm5 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm6 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm7 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm8 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm9 & ","

            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm3 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm4 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm5 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm6 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm7 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm8 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm9 & ","

            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm3 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm4 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm5 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm6 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm7 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm8 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm9 & ","

            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm3 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm4 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm5 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm6 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm7 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm8 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm9 & ","

            ' On failure, message 20 is shown in a message box, not on the function panel.
            If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strW) = True Then
                fncCSV_Write_Title = True
            Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                fncCSV_Write_Title = False
            End If
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            fncCSV_Write_Title = False
        End If


    End Function

End Class
