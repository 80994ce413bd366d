' Stand-in for the company's shared aggregation form Frm集計明細: does the query it sent to the Oracle
' server on the store file instead. Sales lines (gPara取得(51)) or stock movements (gPara取得(41)) are
' filtered by the gPara基本 conditions and the free lists, grouped by the gPara基本 intGroup keys and
' summed into gudtOutTable_1. Stock is the movements up to the date's upper bound (the stock at that date).
Imports System.Data.OracleClient

Namespace Frm集計明細

    Public Structure udtPara基本
        Dim blnWhereFlag As Boolean
        Dim lngFrom As Long
        Dim lngTo As Long
        Dim intGroup As Integer
    End Structure

    Public Structure udtPara取得
        Dim blnGetFlag As Boolean
        Dim intTotal41 As Integer
    End Structure

    Public Structure udtPara明細
        Dim blnGetFlag As Boolean
    End Structure

    Public Class mFrm集計明細
        Inherits Form

        Public gcnnMate As OracleConnection
        Public gPara基本(40) As udtPara基本
        Public gPara取得(60) As udtPara取得
        Public gPara明細(20) As udtPara明細
        Public gstrHINBANFrom As String = ""
        Public gstrHINBANTo As String = ""
        Public mudtTENPO_SET() As Integer = {}
        Public mudtBUMON_SET() As Integer = {}
        Public mudtSIIRE_SET() As Integer = {}
        Public mudtMAKER_SET() As Integer = {}
        Public mudtKISETU_SET() As Integer = {}
        Public mintTENPO_Free_MAX, mintBUMON_Free_MAX, mintSIIRE_Free_MAX, mintMAKER_Free_MAX, mintKISETU_Free_MAX As Integer
        Public mblnTenpoFree, mblnBumonFree, mblnSiireFree, mblnMakerFree, mblnKisetuFree As Boolean
        Public gintDataTableNo As Integer
        Public gintBaraType As Integer
        Public gblnFrmDisp As Boolean
        Public gintTanaDate As Integer
        Public gblnTanaJanFlag As Boolean
        Public gblnCancel As Boolean
        Public gudtOutTable_1 As New DataTable

        Private mblnCancelPress As Boolean
        Private WithEvents tmrStart As New Timer With {.Interval = 50}

        ''' <summary>gPara基本 の番号とストアの列名</summary>
        Private Shared ReadOnly mdicColumn As New Dictionary(Of Integer, String) From {
            {1, "HIDUKE"}, {3, "TENPO"}, {4, "DAIBUNRUI"}, {5, "BUNRUI"}, {6, "BUMON"}, {7, "SIIRE"}, {8, "MAKER"},
            {9, "CLASS"}, {10, "SHOHIN"}, {11, "TANTO"}, {12, "TOKUI"}, {15, "REPORT"}, {19, "ITAKU"}, {20, "REJI"},
            {26, "HINBAN"}, {27, "COLOR"}, {28, "SIZE"}, {29, "KISETU"}, {30, "HINKUBN"}, {35, "TOUNYU"}}

        Public Sub New()
            Me.Text = "集計中"
            Me.ClientSize = New Size(260, 80)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.StartPosition = FormStartPosition.CenterScreen
            Dim lbl As New Label With {.Text = "データ集計中...", .AutoSize = True, .Location = New Point(20, 15)}
            Dim btnCancel As New Button With {.Text = "キャンセル"}
            btnCancel.SetBounds(160, 42, 90, 28)
            AddHandler btnCancel.Click, Sub() mblnCancelPress = True
            Me.Controls.AddRange(New Control() {lbl, btnCancel})
            subPara_new()
        End Sub

        ''' <summary>条件・グループ・一覧をすべて初期化する。</summary>
        Public Sub subPara_new()
            ReDim gPara基本(40)
            ReDim gPara取得(60)
            ReDim gPara明細(20)
            For intI As Integer = 0 To 40
                gPara基本(intI).intGroup = -1
            Next
            gstrHINBANFrom = "" : gstrHINBANTo = ""
            mudtTENPO_SET = {} : mudtBUMON_SET = {} : mudtSIIRE_SET = {} : mudtMAKER_SET = {} : mudtKISETU_SET = {}
            mintTENPO_Free_MAX = 0 : mintBUMON_Free_MAX = 0 : mintSIIRE_Free_MAX = 0 : mintMAKER_Free_MAX = 0 : mintKISETU_Free_MAX = 0
            mblnTenpoFree = False : mblnBumonFree = False : mblnSiireFree = False : mblnMakerFree = False : mblnKisetuFree = False
            gintDataTableNo = 0 : gintBaraType = 0 : gblnFrmDisp = False : gintTanaDate = 0 : gblnTanaJanFlag = False
        End Sub

        Public Shadows Function ShowDialog() As DialogResult
            gblnCancel = False
            mblnCancelPress = False
            If gblnFrmDisp Then
                tmrStart.Start()
                Return MyBase.ShowDialog()
            End If
            sub集計()
            Return DialogResult.OK
        End Function

        Private Sub tmrStart_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrStart.Tick
            tmrStart.Stop()
            sub集計()
            Me.DialogResult = DialogResult.OK
        End Sub

        Private Sub sub集計()
            Dim blnZaiko As Boolean = gPara取得(41).blnGetFlag
            Dim ds As DataSet = clsCommDB.FncStore(gcnnMate)
            Dim strTable As String = If(blnZaiko, "ZAIKO", "URIAGE")
            Dim lstKey As New List(Of Integer)
            For intG As Integer = 0 To 40
                For intN As Integer = 0 To 40
                    If gPara基本(intN).intGroup = intG AndAlso mdicColumn.ContainsKey(intN) Then lstKey.Add(intN)
                Next
            Next
            Dim strValue() As String = If(blnZaiko, New String() {"TOT1_UKEI"}, New String() {"URIALL_URKEI", "URIALL_SORI", "URIALL_UNEBIK", "URIALL_UKEI"})
            Dim strSource() As String = If(blnZaiko, New String() {"UKEI"}, New String() {"URKEI", "SORI", "UNEBIK", "UKEI"})

            gudtOutTable_1 = New DataTable
            For Each intN As Integer In lstKey
                gudtOutTable_1.Columns.Add("G" & mdicColumn(intN), If(intN = 26, GetType(String), GetType(Long)))
            Next
            For Each strCol As String In strValue
                gudtOutTable_1.Columns.Add(strCol, GetType(Decimal)).DefaultValue = 0D
            Next
            If ds Is Nothing OrElse Not ds.Tables.Contains(strTable) Then
                gblnCancel = True
                Exit Sub
            End If

            Dim dicRow As New Dictionary(Of String, DataRow)
            Dim intCnt As Integer = 0
            For Each row As DataRow In ds.Tables(strTable).Rows
                intCnt += 1
                If intCnt Mod 100 = 0 Then Application.DoEvents()
                If mblnCancelPress Then
                    gblnCancel = True
                    gudtOutTable_1.Clear()
                    Exit Sub
                End If
                Dim intSign As Integer = 1
                If blnZaiko Then
                    Dim intKind As Integer = CInt(FncNum(row, "KIND"))
                    If intKind < 0 OrElse intKind > 60 OrElse Not gPara取得(intKind).blnGetFlag Then Continue For
                    intSign = gPara取得(intKind).intTotal41
                End If
                If Not FncWhere(row, blnZaiko) Then Continue For
                Dim strKey As String = ""
                For Each intN As Integer In lstKey
                    strKey &= FncText(row, mdicColumn(intN)) & vbTab
                Next
                If Not dicRow.ContainsKey(strKey) Then
                    Dim rowNew As DataRow = gudtOutTable_1.NewRow
                    For Each intN As Integer In lstKey
                        rowNew("G" & mdicColumn(intN)) = If(intN = 26, CObj(FncText(row, "HINBAN")), CObj(CLng(FncNum(row, mdicColumn(intN)))))
                    Next
                    gudtOutTable_1.Rows.Add(rowNew)
                    dicRow(strKey) = rowNew
                End If
                For intV As Integer = 0 To strValue.Length - 1
                    dicRow(strKey)(strValue(intV)) = CDec(dicRow(strKey)(strValue(intV))) + FncNum(row, strSource(intV)) * intSign
                Next
            Next
        End Sub

        Private Function FncWhere(ByVal row As DataRow, ByVal blnZaiko As Boolean) As Boolean
            For Each intN As Integer In mdicColumn.Keys
                With gPara基本(intN)
                    If Not .blnWhereFlag Then Continue For
                    Select Case True
                        Case intN = 26
                            Dim strHinban As String = FncText(row, "HINBAN")
                            If String.CompareOrdinal(strHinban, gstrHINBANFrom) < 0 OrElse String.CompareOrdinal(strHinban, gstrHINBANTo) > 0 Then Return False
                        Case intN = 3 AndAlso mblnTenpoFree : If Not FncFree(row, intN, mudtTENPO_SET, mintTENPO_Free_MAX) Then Return False
                        Case intN = 6 AndAlso mblnBumonFree : If Not FncFree(row, intN, mudtBUMON_SET, mintBUMON_Free_MAX) Then Return False
                        Case intN = 7 AndAlso mblnSiireFree : If Not FncFree(row, intN, mudtSIIRE_SET, mintSIIRE_Free_MAX) Then Return False
                        Case intN = 8 AndAlso mblnMakerFree : If Not FncFree(row, intN, mudtMAKER_SET, mintMAKER_Free_MAX) Then Return False
                        Case intN = 29 AndAlso mblnKisetuFree : If Not FncFree(row, intN, mudtKISETU_SET, mintKISETU_Free_MAX) Then Return False
                        Case Else
                            Dim decValue As Decimal = FncNum(row, mdicColumn(intN))
                            If decValue > .lngTo OrElse (decValue < .lngFrom AndAlso Not (blnZaiko AndAlso intN = 1)) Then Return False
                    End Select
                End With
            Next
            Return True
        End Function

        ''' <summary>自由選択の一覧にあるコードなら True（一覧が空の時は全件）。</summary>
        Private Function FncFree(ByVal row As DataRow, ByVal intN As Integer, ByVal intSet() As Integer, ByVal intMax As Integer) As Boolean
            If intMax = 0 Then Return True
            Return Array.IndexOf(intSet, CInt(FncNum(row, mdicColumn(intN)))) >= 0
        End Function

        Private Function FncText(ByVal row As DataRow, ByVal strCol As String) As String
            If Not row.Table.Columns.Contains(strCol) OrElse IsDBNull(row(strCol)) Then Return ""
            Return CStr(row(strCol))
        End Function

        Private Function FncNum(ByVal row As DataRow, ByVal strCol As String) As Decimal
            Return CDec(Val(FncText(row, strCol)))
        End Function
    End Class

End Namespace
