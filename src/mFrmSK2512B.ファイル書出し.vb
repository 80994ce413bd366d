' Exports the report held in gdtbMain to a CSV file through the shared writer on gobjCommDB, and
' offers a PDF export through the same writer. subＣＳＶ書出処理 fills the writer's title, path, file
' name and filter, then calls pfcCSV_Write_Main and reads mintCSV_Write_Status. When that status
' is 0 it writes a head line, two title rows and one line per data row, in that order, through
' pfcCSV_Write_Item. Results go to the gFrmプリント範囲 status area, while a failed line write also
' raises a MsgBox. The writer settings are shared state, so each export assigns all of them again
' before its own call.
Option Explicit On

Imports System.Data.OracleClient
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.ControlChars
Partial Public Class mFrmSK2512B
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs the whole CSV export: a start message, writer setup, the writer call, then the head,
    ''' titles and rows. The success message and the saved last path are reached only when the
    ''' status is 0 and both fncCSV_Write_Head and fncCSV_Write_Item return True. When a line write
    ''' fails, this routine adds no status message of its own, because the write functions have
    ''' already shown message 20 in a MsgBox.
    ''' </summary>
    Private Sub subＣＳＶ書出処理()
        ' Message 26 is shown before the writer is called. If FncGET_MSG returns False,
        ' mcntFPstrMsg keeps whatever text it held, and cntsubFP_Disp(5) still shows that text.
        With gobjCommDB
            If .FncGET_MSG(26, 26) = True Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With

        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        gobjCommDB.mstrCSV_Write_Title = _
            Replace(Replace(gHeaderTitle, "　", ""), " ", "") & _
             "ＣＳＶ書出し"

        ' The last used folder is taken only when the flag is exactly 1. Any other value, zero
        ' included, falls back to the configured default folder.
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If


        ' The default file name is the space-stripped header title, an underscore and the program
        ' id. A header of "月次 報告" with id "P1" gives "月次報告_P1.csv".
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") _
                                        & "_" & gstrPGMID & ".csv"

        ' The filter text and the extension check are set as a pair, and both are kept upper case
        ' to match the ".CSV" check.
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"
        ' This is the only call that opens the export. The line writers further down rely on the
        ' status it leaves in mintCSV_Write_Status and on the settings made just above.
        gobjCommDB.pfcCSV_Write_Main()

        '実行結果が正常の時の処理文
        Select Case gobjCommDB.mintCSV_Write_Status
            ' The head must be written before the rows, since it puts the title line and both
            ' header rows at the top of the file. Each step runs only if the one before it
            ' returned True.
            Case 0
                If fncCSV_Write_Head() = True Then
                    If fncCSV_Write_Item() = True Then
                        With gobjCommDB
                            ' Message 27 and the saved path sit inside both success checks. A
                            ' partly written file therefore shows neither, and it leaves the
                            ' remembered folder unchanged.
                            If .FncGET_MSG(27, 27) = True Then
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                            End If
                        End With

                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                        ' The path is read back from mstrCSV_Write_Path after the writer call.
                        ' Whatever folder the writer left there becomes the remembered folder, for
                        ' the next export that runs with gintIniCSV_WRITE_Last = 1.
                        gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
                    End If
                End If

            ' Statuses 1 and 2 show messages 21 and 22 here. The PDF export maps the same two
            ' statuses to messages 22 and 23 instead.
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

            ' Every status other than 0, 1 or 2 shows message 20, the same number the line writers
            ' show in their MsgBox on failure.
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
    ''' Writes the first line, "title(program id)", then hands over to fncCSV_Write_Title. It
    ''' returns True only if that line and both title rows were all written.
    ''' </summary>
    Private Function fncCSV_Write_Head() As Boolean
        Dim strW As String

        ' This line alone carries its own vbCrLf and is passed False as the second argument. Every
        ' later line is passed True and has no line break added here. With header "月次 報告" and id
        ' "P1" it reads "月次報告(P1)".
        strW = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & _
                     "(" & gstrPGMID & ")" & vbCrLf

        ' On success the result is simply whatever fncCSV_Write_Title returns. That function shows
        ' its own failure message, so none is shown again here.
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strW) = True Then
            If fncCSV_Write_Title() = True Then
                fncCSV_Write_Head = True
            Else
                fncCSV_Write_Head = False
            End If

        Else
            ' Only a failure of this first line reaches this branch, which shows message 20 in a
            ' MsgBox and returns False.
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            fncCSV_Write_Head = False
        End If
    End Function


    ''' <summary>
    ''' Builds two header rows, each 58 cells long, so that they line up with the data rows from
    ''' fncCSV_Write_Item. The first row repeats each of the eight group names from entry 1 across
    ''' seven columns. The second row gives the column names from entry 3.
    ''' </summary>
    Private Function fncCSV_Write_Title() As Boolean
        Dim strWork1(8) As String
        Dim intIndex As Integer
        Dim intW As Integer
        Dim strW As String


        ' Only entries 1 and 3 of gudt帳票ヘッダー項目Data are read, and strWork1 is filled from index 1
        ' to 8.
        intIndex = 1
        strWork1(1) = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm1
        strWork1(2) = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm2
        strWork1(3) = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm3
        strWork1(4) = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm4
        strWork1(5) = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm5
        strWork1(6) = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm6
        strWork1(7) = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm7
        strWork1(8) = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm8

        ' The two empty cells at the start sit over the two leading data columns, BUMON and NAME.
        strW = ""

        strW = strW & ","
        strW = strW & ","

        ' Each group name is written seven times, once for each column in its group, giving 2 + 8
        ' × 7 = 58 cells, each followed by a comma.
        For intW = 1 To 8
            strW = strW & strWork1(intW) & ","
            strW = strW & strWork1(intW) & ","
            strW = strW & strWork1(intW) & ","
            strW = strW & strWork1(intW) & ","
            strW = strW & strWork1(intW) & ","
            strW = strW & strWork1(intW) & ","
            strW = strW & strWork1(intW) & ","
        Next

        ' The second row is built and written only if the first row was written, so the file never
        ' gets the column names without the group row.
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strW) = True Then

            '------- 項目行書出し ------
            intIndex = 3
            ' The first block uses names 1 to 9, covering the two leading columns and the seven
            ' columns of group 0. The seven blocks after it use names 3 to 9 only, for groups 1 to
            ' 7, giving 9 + 7 × 7 = 58 cells.
            strW = ""

            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm1 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm2 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm3 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm4 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm5 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm6 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm7 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm8 & ","
            strW = strW & gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm9 & ","

            ' This block and the six that follow are the same, one for each of groups 1 to 7. A
            ' column added to a group has to be added to every block here and to every group in
            ' fncCSV_Write_Item.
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

            ' Either failure shows message 20 in a MsgBox and returns False, and the caller then
            ' skips the data rows.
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

    ''' <summary>
    ''' Writes one data line through the shared writer. It returns False after showing message 20 in
    ''' a MsgBox, and fncCSV_Write_Item stops on that result.
    ''' </summary>
    Private Function FncCSV_Write(ByVal strData As String) As Boolean
        Dim blnDataSet As Boolean = True

        ' The success branch is empty on purpose, because blnDataSet starts as True and only the
        ' failure branch changes it.
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = True Then

        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With

            blnDataSet = False
        End If

        FncCSV_Write = blnDataSet
    End Function

    ''' <summary>
    ''' Turns each row of gdtbMain into one 58-cell CSV line and writes the lines in table order,
    ''' updating the progress display as it goes. An empty table writes nothing and still returns
    ''' True. The first failed write stops the loop and returns False, after the rows before it have
    ''' already been passed to the writer.
    ''' </summary>
    Private Function fncCSV_Write_Item() As Boolean
        ' False is set at the start so that leaving through the BAD label returns False. The
        ' assignment to True before the loop is what the normal exit returns.
        fncCSV_Write_Item = False
        Dim dtrM As System.Data.DataRow 'マスタテーブル行
        Dim strCsv As String = "" 'CSV書込エリア
        '**************************************
        '書込み処理
        '**************************************
        Dim rowIndx As Integer
        Dim max_row As Integer

        ' The row count is read once, so rows added to gdtbMain during the loop are not written.
        max_row = ModSK2512BA_Main.gdtbMain.Rows.Count

        rowIndx = 0
        With ModSK2512BA_Main.gFrmプリント範囲
            ' The progress maximum is the last row index, and the current value is set to each row
            ' index in turn. With 5 rows it runs 0, 1, 2, 3, 4 against a maximum of 4.
            gFrmプリント範囲.CntFP.mcntFPintPbar(0) = max_row - 1
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 0

            fncCSV_Write_Item = True

            '○データ書き込み
            For rowIndx = 0 To max_row - 1
                gFrmプリント範囲.CntFP.mcntFPintPbar(1) = rowIndx '進捗更新
                Call gFrmプリント範囲.CntFP.cntsubFP_Disp(6)      '進捗状況表示文字列
                ' Every column read below is converted with CType, so each row must hold values
                ' that convert to Integer, String or Decimal. CType on a DBNull value throws.
                dtrM = gdtbMain.Rows(rowIndx) 'データ行を取得
                strCsv = ""
                ' BUMON is written as a whole number with no padding, and NAME is written as it
                ' is, with no quoting. A comma inside NAME therefore shifts every column after it.
                strCsv = strCsv & Format(CType(dtrM.Item("BUMON"), Integer), "#0") & ","
                strCsv = strCsv & CType(dtrM.Item("NAME"), String) & ","
                ' Amounts are divided by 1000 and rounded by the "#0" format, so 1234567 is
                ' written as "1235".
                strCsv = strCsv & Format(CType(dtrM.Item("URKEI0"), Decimal) / 1000, "#0") & ","
                ' This empty cell stands where the later groups put their ratio to URKEI0. It
                ' keeps group 0 at seven columns, in line with the header rows.
                strCsv = strCsv & ","
                ' The share is URKEI0 as a percentage of the total in gdecUrkeiT(0). The cell is
                ' left empty when either value is zero or negative, which also keeps the division
                ' from reaching zero: 250 against 1000 gives "25".
                If gdecUrkeiT(0) <= 0 Or CType(dtrM.Item("URKEI0"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("URKEI0"), Decimal) / gdecUrkeiT(0) * 100, "0") & ","
                End If
                ' SORI0 as a whole-number percentage of URKEI0, left empty unless both are
                ' positive: 180 against 600 gives "30".
                If CType(dtrM.Item("SORI0"), Decimal) <= 0 Or CType(dtrM.Item("URKEI0"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("SORI0"), Decimal) / CType(dtrM.Item("URKEI0"), Decimal) * 100, "0") & ","
                End If
                ' Only a negative LOSS0 is written, turned positive and divided by UKEI0. -30
                ' against 600 gives "5", while a LOSS0 of zero or more, or a UKEI0 of zero or
                ' less, leaves the cell empty.
                If CType(dtrM.Item("LOSS0"), Decimal) >= 0 Or CType(dtrM.Item("UKEI0"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("LOSS0"), Decimal) * -1 / CType(dtrM.Item("UKEI0"), Decimal) * 100, "0") & ","
                End If
                ' ZAIK0 is shown in thousands, in the same way as URKEI0.
                strCsv = strCsv & Format(CType(dtrM.Item("ZAIK0"), Decimal) / 1000, "#0") & ","
                ' Stock divided by sales, multiplied by gintDateSA, with one decimal place. With
                ' ZAIK0 300, URKEI0 900 and gintDateSA 30 the cell is "10.0". It is empty unless
                ' both amounts are positive.
                If CType(dtrM.Item("ZAIK0"), Decimal) <= 0 Or CType(dtrM.Item("URKEI0"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("ZAIK0"), Decimal) / CType(dtrM.Item("URKEI0"), Decimal) * gintDateSA, "0.0") & ","
                End If

                ' Groups 1 to 7 follow this same seven-column pattern, with the group number as
                ' the column suffix and as the gdecUrkeiT index.
                strCsv = strCsv & Format(CType(dtrM.Item("URKEI1"), Decimal) / 1000, "#0") & ","
                ' The ratio to URKEI0 is the column that group 0 leaves blank. URKEI1 of 450
                ' against URKEI0 of 300 gives "150", and a zero or negative value on either side
                ' leaves the cell empty.
                If CType(dtrM.Item("URKEI1"), Decimal) <= 0 Or CType(dtrM.Item("URKEI0"), Decimal) <= 0 Then
                    strCsv = strCsv & ","
                Else
                    strCsv = strCsv & Format(CType(dtrM.Item("URKEI1"), Decimal) / CType(dtrM.Item("URKEI0"), Decimal) * 100, "0") & ","
                End If
                ' The check order here is the reverse of group 0's share check, with the total
                ' tested first, but the result is the same: the cell is empty unless both values
                ' are positive.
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

                ' Group 2 compares URKEI2 with URKEI0, not with URKEI1. Every later group also
                ' takes group 0 as its base.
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

                ' Group 5 reads the columns with suffix 5 and gdecUrkeiT(5), so gdecUrkeiT must
                ' hold entries 0 to 7 for this loop.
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

                ' Group 7 is the last group. Its seven cells bring the line to 2 + 8 × 7 = 58
                ' cells, each ending in a comma.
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
                    strCsv = strCsv & Format(CType(dtrM.Item("ZAIK7"), Decimal) / CType(dtrM.Item("URKEI7"), Decimal) * gintDateSA, "0.0") & ","
                End If

                '**************************************
                'ファイル書き込み
                '**************************************
                If FncCSV_Write(strCsv) = False Then
                    ' Jumping to BAD skips the rows that remain. The return value stays False
                    ' because nothing after the label sets it.
                    fncCSV_Write_Item = False
                    GoTo BAD
                End If

            Next
        End With
        ' The normal path leaves here with the True set before the loop. Only the GoTo reaches the
        ' label.
        Exit Function
BAD:
    End Function

#Region "ＰＤＦ書出し"
    '''******************************************************************************
    ''' <summary>ＰＤＦの書出し処理</summary>
    '''******************************************************************************
    Private Function fncPDFFile_Out() As Integer

        '
        '   書出しＰＤＦファィル名を再設定する
        '
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"
        ' Unlike the CSV path, the folder always comes from gstrIniPDF_PATH, and the folder chosen
        ' is not saved back as a last path.
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
        ' The name is built the same way as the CSV name, with ".PDF" in place of ".csv". Header
        ' "月次 報告" and id "P1" give "月次報告_P1.PDF".
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".PDF"
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"                     '専用ファイル
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"  '専用ファイル判定文字
        ' The write routine is shared with CSV output, so every setting above is reassigned before
        ' each call. The status is read back afterwards.
        gobjCommDB.pfcCSV_Write_Main()
        '
        '
        '
        Select Case gobjCommDB.mintCSV_Write_Status

            Case 0          '書込み成功
                With gobjCommDB
                    ' Message 29 is used here, where the CSV path uses 27. No file content is
                    ' written in this function after a status of 0.
                    If .FncGET_MSG(29, 29) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            Case 1          '書込みキャンセル
                With gobjCommDB
                    ' These message numbers are one higher than the ones the CSV path shows for
                    ' the same statuses 1 and 2.
                    If .FncGET_MSG(22, 22) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With
            Case 2          '書込み失敗
                With gobjCommDB
                    If .FncGET_MSG(23, 23) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With
            Case Else       'ファィル名無し

                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With
        End Select

        ' The raw status is passed back, so a caller can tell success (0) from the other results
        ' without reading gobjCommDB itself.
        Return gobjCommDB.mintCSV_Write_Status
    End Function
#End Region

End Class
