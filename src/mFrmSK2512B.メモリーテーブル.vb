' Builds an in-memory DataTable, gdtbMain, that totals amounts per department code.
' subMainDataTable_Set must run first, because it defines the columns, the zero defaults and the
' BUMON primary key that every other routine relies on. Department rows can be seeded from
' gdtbBumon_Sub. subdtbData_To_dtbMain_Syori then walks gFrm集計明細.gudtOutTable_1 and passes each
' row to subRowData_Syori, which finds the matching department row by key or inserts one. The type
' argument picks what is added: 0 adds URKEI/SORI/LOSS/UKEI amounts and 1 adds ZAIK amounts, each
' into bucket 0 and into one bucket chosen by GHINKUBN.
Partial Public Class mFrmSK2512B
    Inherits System.Windows.Forms.Form


#Region "メモリーテーブル書込処理関連サブルーチン"

    ''' <summary>
    ''' Adds one gdtbMain row for each row of gdtbBumon_Sub, in source order, so a department
    ''' appears even if no data row touches it. BUMON is the primary key, so a repeated code in the
    ''' source makes Rows.Add raise a ConstraintException. Later data rows for a seeded code update
    ''' this row instead of inserting a new one.
    ''' </summary>
    Private Sub subdtbbumon_sub_To_dtbMain_Syori()
        Dim i As Integer
        Dim drwSub_Row As DataRow
        Dim drwMain_Row As DataRow

        '処理部門分のメモリテーブルへの書込
        For i = 0 To gdtbBumon_Sub.Rows.Count - 1

            drwSub_Row = gdtbBumon_Sub.Rows(i)

            drwMain_Row = gdtbMain.NewRow

            ' Codes below 90 get SUB 0 and codes from 90 up get SUB 1, so 89 gives 0 and 90 gives
            ' 1. subMain_Insert applies the same split.
            If CType(drwSub_Row("BUMON"), Integer) < 90 Then
                drwMain_Row("SUB") = 0
            Else
                drwMain_Row("SUB") = 1
            End If

            drwMain_Row("BUMON") = CType(drwSub_Row("BUMON"), Integer)
            ' Column lookup by name falls back to a case-insensitive match, so "Name" writes the
            ' NAME column.
            drwMain_Row("Name") = CType(drwSub_Row("BUMON_NM"), String)

            ' Amount columns are left unset here and take their DefaultValue of 0, which the later
            ' additions depend on.
            gdtbMain.Rows.Add(drwMain_Row)
        Next i
    End Sub

    ''' <summary>
    ''' intType is passed unchanged to subRowData_Syori. Both 0 and 1 read the same source table and
    ''' differ only in which fields are accumulated.
    ''' </summary>
    Private Sub subdtbData_To_dtbMain_Syori(ByVal intType As Integer)
        Dim i As Integer
        Dim drwWork_Row As DataRow

        With gFrm集計明細
            Select Case intType
                Case 0, 1
                    For i = 0 To .gudtOutTable_1.Rows.Count - 1
                        drwWork_Row = .gudtOutTable_1.Rows(i)
                        subRowData_Syori(intType, drwWork_Row)
                    Next i
                Case Else

            End Select
        End With
    End Sub

    Private Sub subRowData_Syori(ByVal intType As Integer, ByVal dRow As DataRow)
        Dim Keys(0) As Object
        Dim drwFind As DataRow

        With gItemData
            ' The department code is kept in gItemData.intBUMON rather than passed as an argument.
            ' subMain_Insert reads it from there, so this assignment must come before that call.
            .intBUMON = CType(dRow("GBUMON"), Integer)

            Keys(0) = .intBUMON
        End With

        ' Rows.Find depends on the primary key set in subMainDataTable_Set and throws if none is
        ' set. Keys holds one value because the key has one column.
        drwFind = gdtbMain.Rows.Find(Keys)

        ' Nothing means this is the first row for the department, so a row is built and filled in
        ' one step. Otherwise the amounts are added to the existing totals.
        If drwFind Is Nothing = True Then
            subMain_Insert(intType, dRow)
        Else
            Select Case intType
                Case 0
                    subMain_Update(drwFind, dRow)
                Case 1
                    subMain_Update_Zaiko(drwFind, dRow)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' The new row starts with every amount column at 0, so the same update routine used for an
    ''' existing row leaves it holding exactly this source row's amounts.
    ''' </summary>
    Private Sub subMain_Insert(ByVal intType As Integer, ByVal dRow As DataRow)
        Dim drwNew As DataRow

        drwNew = gdtbMain.NewRow

        With gItemData
            drwNew("BUMON") = .intBUMON

            If .intBUMON < 90 Then
                drwNew("SUB") = 0
            Else
                drwNew("SUB") = 1
            End If

            ' A department that was not seeded from gdtbBumon_Sub has no name yet, so NAME is
            ' taken from gFnc部門名称取得 for the code.
            drwNew("NAME") = gFnc部門名称取得(.intBUMON)
        End With
        Select Case intType
            Case 0
                subMain_Update(drwNew, dRow)
            Case 1
                subMain_Update_Zaiko(drwNew, dRow)
        End Select

        ' The row stays detached while it is filled and joins the table only here, where a
        ' duplicate key would be rejected.
        gdtbMain.Rows.Add(drwNew)
    End Sub

    ''' <summary>
    ''' Each of the four amounts goes into bucket 0, which therefore totals every GHINKUBN. It also
    ''' goes into exactly one of buckets 1 to 7, chosen by GHINKUBN.
    ''' </summary>
    Private Sub subMain_Update(ByVal rowFind As DataRow, ByVal dRow As DataRow)
        Dim curSORI As Decimal
        Dim curURKEI As Decimal
        Dim curUKEI As Decimal
        Dim curLOSS As Decimal
        Dim curHINKU As Decimal

        ' These reads convert Object to Decimal implicitly, so a DBNull in any of these fields
        ' raises an InvalidCastException.
        curSORI = dRow.Item("URIALL_SORI")
        curURKEI = dRow.Item("URIALL_URKEI")
        curLOSS = dRow.Item("URIALL_UNEBIK")
        curUKEI = dRow.Item("URIALL_UKEI")

        curHINKU = CInt(dRow.Item("GHINKUBN"))

        ' CDec on the current value works because every amount column defaults to 0 rather than
        ' DBNull.
        rowFind("URKEI0") = CDec(rowFind("URKEI0")) + curURKEI
        rowFind("SORI0") = CDec(rowFind("SORI0")) + curSORI
        rowFind("LOSS0") = CDec(rowFind("LOSS0")) + curLOSS
        rowFind("UKEI0") = CDec(rowFind("UKEI0")) + curUKEI

        ' Example: URIALL_URKEI 1000 with GHINKUBN 11 adds 1000 to URKEI0 and URKEI2. With
        ' GHINKUBN 12, which matches no listed case, it adds 1000 to URKEI0 and URKEI7.
        Select Case curHINKU
            Case 65
                rowFind("URKEI1") = CDec(rowFind("URKEI1")) + curURKEI
                rowFind("SORI1") = CDec(rowFind("SORI1")) + curSORI
                rowFind("LOSS1") = CDec(rowFind("LOSS1")) + curLOSS
                rowFind("UKEI1") = CDec(rowFind("UKEI1")) + curUKEI
            Case 11
                rowFind("URKEI2") = CDec(rowFind("URKEI2")) + curURKEI
                rowFind("SORI2") = CDec(rowFind("SORI2")) + curSORI
                rowFind("LOSS2") = CDec(rowFind("LOSS2")) + curLOSS
                rowFind("UKEI2") = CDec(rowFind("UKEI2")) + curUKEI
            Case 55
                rowFind("URKEI3") = CDec(rowFind("URKEI3")) + curURKEI
                rowFind("SORI3") = CDec(rowFind("SORI3")) + curSORI
                rowFind("LOSS3") = CDec(rowFind("LOSS3")) + curLOSS
                rowFind("UKEI3") = CDec(rowFind("UKEI3")) + curUKEI
            Case 80
                rowFind("URKEI4") = CDec(rowFind("URKEI4")) + curURKEI
                rowFind("SORI4") = CDec(rowFind("SORI4")) + curSORI
                rowFind("LOSS4") = CDec(rowFind("LOSS4")) + curLOSS
                rowFind("UKEI4") = CDec(rowFind("UKEI4")) + curUKEI
            Case 99
                rowFind("URKEI5") = CDec(rowFind("URKEI5")) + curURKEI
                rowFind("SORI5") = CDec(rowFind("SORI5")) + curSORI
                rowFind("LOSS5") = CDec(rowFind("LOSS5")) + curLOSS
                rowFind("UKEI5") = CDec(rowFind("UKEI5")) + curUKEI
            Case 90
                rowFind("URKEI6") = CDec(rowFind("URKEI6")) + curURKEI
                rowFind("SORI6") = CDec(rowFind("SORI6")) + curSORI
                rowFind("LOSS6") = CDec(rowFind("LOSS6")) + curLOSS
                rowFind("UKEI6") = CDec(rowFind("UKEI6")) + curUKEI
            Case Else
                rowFind("URKEI7") = CDec(rowFind("URKEI7")) + curURKEI
                rowFind("SORI7") = CDec(rowFind("SORI7")) + curSORI
                rowFind("LOSS7") = CDec(rowFind("LOSS7")) + curLOSS
                rowFind("UKEI7") = CDec(rowFind("UKEI7")) + curUKEI
        End Select
    End Sub

    ''' <summary>
    ''' Uses the same bucket rule as subMain_Update but adds only TOT1_UKEI, into the ZAIK columns.
    ''' The URKEI, SORI, LOSS and UKEI columns stay as they are.
    ''' </summary>
    Private Sub subMain_Update_Zaiko(ByVal rowFind As DataRow, ByVal dRow As DataRow)
        Dim curZAIK As Decimal
        Dim curHINKU As Decimal

        curZAIK = dRow.Item("TOT1_UKEI")
        curHINKU = CInt(dRow.Item("GHINKUBN"))

        rowFind("ZAIK0") = CDec(rowFind("ZAIK0")) + curZAIK

        ' Example: TOT1_UKEI 300 with GHINKUBN 90 adds 300 to ZAIK0 and ZAIK6.
        Select Case curHINKU
            Case 65
                rowFind("ZAIK1") = CDec(rowFind("ZAIK1")) + curZAIK
            Case 11
                rowFind("ZAIK2") = CDec(rowFind("ZAIK2")) + curZAIK
            Case 55
                rowFind("ZAIK3") = CDec(rowFind("ZAIK3")) + curZAIK
            Case 80
                rowFind("ZAIK4") = CDec(rowFind("ZAIK4")) + curZAIK
            Case 99
                rowFind("ZAIK5") = CDec(rowFind("ZAIK5")) + curZAIK
            Case 90
                rowFind("ZAIK6") = CDec(rowFind("ZAIK6")) + curZAIK
            Case Else
                rowFind("ZAIK7") = CDec(rowFind("ZAIK7")) + curZAIK
        End Select
    End Sub

    ''' <summary>
    ''' Defines BUMON as an integer primary key, then SUB and NAME, then five Decimal columns for
    ''' each bucket from 0 to 9. Every column gets a non-null default, so NewRow returns rows the
    ''' accumulators can add to directly.
    ''' </summary>
    Private Sub subMainDataTable_Set()
        ' Clear removes rows but keeps columns, so the Add calls below expect a table that has
        ' none of these column names yet.
        gdtbMain.Clear()

        Dim Keys(0) As DataColumn

        Keys(0) = gdtbMain.Columns.Add("BUMON", GetType(Integer))
        gdtbMain.Columns("BUMON").DefaultValue = 0

        ' PrimaryKey makes BUMON unique and lets subRowData_Syori look rows up with Rows.Find.
        gdtbMain.PrimaryKey = Keys

        gdtbMain.Columns.Add("SUB", GetType(Integer))
        gdtbMain.Columns("SUB").DefaultValue = 0
        gdtbMain.Columns.Add("NAME", GetType(String))
        gdtbMain.Columns("NAME").DefaultValue = ""
        gdtbMain.Columns.Add("URKEI0", GetType(Decimal))
        gdtbMain.Columns("URKEI0").DefaultValue = 0
        gdtbMain.Columns.Add("SORI0", GetType(Decimal))
        gdtbMain.Columns("SORI0").DefaultValue = 0
        gdtbMain.Columns.Add("LOSS0", GetType(Decimal))
        gdtbMain.Columns("LOSS0").DefaultValue = 0
        gdtbMain.Columns.Add("ZAIK0", GetType(Decimal))
        gdtbMain.Columns("ZAIK0").DefaultValue = 0
        gdtbMain.Columns.Add("UKEI0", GetType(Decimal))
        gdtbMain.Columns("UKEI0").DefaultValue = 0
        gdtbMain.Columns.Add("URKEI1", GetType(Decimal))
        gdtbMain.Columns("URKEI1").DefaultValue = 0
        gdtbMain.Columns.Add("SORI1", GetType(Decimal))
        gdtbMain.Columns("SORI1").DefaultValue = 0
        gdtbMain.Columns.Add("LOSS1", GetType(Decimal))
        gdtbMain.Columns("LOSS1").DefaultValue = 0
        gdtbMain.Columns.Add("ZAIK1", GetType(Decimal))
        gdtbMain.Columns("ZAIK1").DefaultValue = 0
        gdtbMain.Columns.Add("UKEI1", GetType(Decimal))
        gdtbMain.Columns("UKEI1").DefaultValue = 0
        gdtbMain.Columns.Add("URKEI2", GetType(Decimal))
        gdtbMain.Columns("URKEI2").DefaultValue = 0
        gdtbMain.Columns.Add("SORI2", GetType(Decimal))
        gdtbMain.Columns("SORI2").DefaultValue = 0
        gdtbMain.Columns.Add("LOSS2", GetType(Decimal))
        gdtbMain.Columns("LOSS2").DefaultValue = 0
        gdtbMain.Columns.Add("ZAIK2", GetType(Decimal))
        gdtbMain.Columns("ZAIK2").DefaultValue = 0
        gdtbMain.Columns.Add("UKEI2", GetType(Decimal))
        gdtbMain.Columns("UKEI2").DefaultValue = 0
        gdtbMain.Columns.Add("URKEI3", GetType(Decimal))
        gdtbMain.Columns("URKEI3").DefaultValue = 0
        gdtbMain.Columns.Add("SORI3", GetType(Decimal))
        gdtbMain.Columns("SORI3").DefaultValue = 0
        gdtbMain.Columns.Add("LOSS3", GetType(Decimal))
        gdtbMain.Columns("LOSS3").DefaultValue = 0
        gdtbMain.Columns.Add("ZAIK3", GetType(Decimal))
        gdtbMain.Columns("ZAIK3").DefaultValue = 0
        gdtbMain.Columns.Add("UKEI3", GetType(Decimal))
        gdtbMain.Columns("UKEI3").DefaultValue = 0
        gdtbMain.Columns.Add("URKEI4", GetType(Decimal))
        gdtbMain.Columns("URKEI4").DefaultValue = 0
        gdtbMain.Columns.Add("SORI4", GetType(Decimal))
        gdtbMain.Columns("SORI4").DefaultValue = 0
        gdtbMain.Columns.Add("LOSS4", GetType(Decimal))
        gdtbMain.Columns("LOSS4").DefaultValue = 0
        gdtbMain.Columns.Add("ZAIK4", GetType(Decimal))
        gdtbMain.Columns("ZAIK4").DefaultValue = 0
        gdtbMain.Columns.Add("UKEI4", GetType(Decimal))
        gdtbMain.Columns("UKEI4").DefaultValue = 0
        gdtbMain.Columns.Add("URKEI5", GetType(Decimal))
        gdtbMain.Columns("URKEI5").DefaultValue = 0
        gdtbMain.Columns.Add("SORI5", GetType(Decimal))
        gdtbMain.Columns("SORI5").DefaultValue = 0
        gdtbMain.Columns.Add("LOSS5", GetType(Decimal))
        gdtbMain.Columns("LOSS5").DefaultValue = 0
        gdtbMain.Columns.Add("ZAIK5", GetType(Decimal))
        gdtbMain.Columns("ZAIK5").DefaultValue = 0
        gdtbMain.Columns.Add("UKEI5", GetType(Decimal))
        gdtbMain.Columns("UKEI5").DefaultValue = 0
        gdtbMain.Columns.Add("URKEI6", GetType(Decimal))
        gdtbMain.Columns("URKEI6").DefaultValue = 0
        gdtbMain.Columns.Add("SORI6", GetType(Decimal))
        gdtbMain.Columns("SORI6").DefaultValue = 0
        gdtbMain.Columns.Add("LOSS6", GetType(Decimal))
        gdtbMain.Columns("LOSS6").DefaultValue = 0
        gdtbMain.Columns.Add("ZAIK6", GetType(Decimal))
        gdtbMain.Columns("ZAIK6").DefaultValue = 0
        gdtbMain.Columns.Add("UKEI6", GetType(Decimal))
        gdtbMain.Columns("UKEI6").DefaultValue = 0
        gdtbMain.Columns.Add("URKEI7", GetType(Decimal))
        gdtbMain.Columns("URKEI7").DefaultValue = 0
        gdtbMain.Columns.Add("SORI7", GetType(Decimal))
        gdtbMain.Columns("SORI7").DefaultValue = 0
        gdtbMain.Columns.Add("LOSS7", GetType(Decimal))
        gdtbMain.Columns("LOSS7").DefaultValue = 0
        gdtbMain.Columns.Add("ZAIK7", GetType(Decimal))
        gdtbMain.Columns("ZAIK7").DefaultValue = 0
        gdtbMain.Columns.Add("UKEI7", GetType(Decimal))
        gdtbMain.Columns("UKEI7").DefaultValue = 0

        gdtbMain.Columns.Add("URKEI8", GetType(Decimal))
        gdtbMain.Columns("URKEI8").DefaultValue = 0
        gdtbMain.Columns.Add("SORI8", GetType(Decimal))
        gdtbMain.Columns("SORI8").DefaultValue = 0
        gdtbMain.Columns.Add("LOSS8", GetType(Decimal))
        gdtbMain.Columns("LOSS8").DefaultValue = 0
        gdtbMain.Columns.Add("ZAIK8", GetType(Decimal))
        gdtbMain.Columns("ZAIK8").DefaultValue = 0
        gdtbMain.Columns.Add("UKEI8", GetType(Decimal))
        gdtbMain.Columns("UKEI8").DefaultValue = 0

        gdtbMain.Columns.Add("URKEI9", GetType(Decimal))
        gdtbMain.Columns("URKEI9").DefaultValue = 0
        gdtbMain.Columns.Add("SORI9", GetType(Decimal))
        gdtbMain.Columns("SORI9").DefaultValue = 0
        gdtbMain.Columns.Add("LOSS9", GetType(Decimal))
        gdtbMain.Columns("LOSS9").DefaultValue = 0
        gdtbMain.Columns.Add("ZAIK9", GetType(Decimal))
        gdtbMain.Columns("ZAIK9").DefaultValue = 0
        gdtbMain.Columns.Add("UKEI9", GetType(Decimal))
        gdtbMain.Columns("UKEI9").DefaultValue = 0
    End Sub

#End Region

End Class
