' Stand-in for the company's shared print-range dialog Frmプリント範囲 and its free-selection lists:
' lays itself out from the screen definition rows, checks what is typed, and hands function keys,
' focus and changes on to the program through its events.
Imports System.Data.OracleClient

Namespace Frmプリント範囲

    Public Structure udt項目Data
        Dim mstrName As String
        Dim mintFlag As Integer
        Dim mintKey As Integer
        Dim mintPosX As Integer
        Dim mintPosY As Integer
        Dim mintIndex As Integer
        Dim mintTabStop As Integer
        Dim mintHome As Integer
        Dim mintOrder As Integer
        Dim mintNoteFlag As Integer
        Dim mstrNoteContents As String
        Dim mintToTxtFlag As Integer
        Dim mstrInitFrom As String
        Dim mstrInitTo As String
        Dim mlngInitFrom As Long
        Dim mlngInitTo As Long
        Dim mintNnsMaxByte As Integer
        Dim mintCopyFlag As Integer
        Dim mstrMemo1 As String
        Dim mstrMemo2 As String
    End Structure

    ''' <summary>チェックボックス・ラジオボタンの1グループ（8個まで）</summary>
    Public Structure udtボックス項目Data
        Dim mintFlag As Integer
        Dim mstrGbxNm As String
        Dim mintLocationX As Integer
        Dim mintLocationY As Integer
        Dim mintSizeWidth As Integer
        Dim mintSizeHeight As Integer
        Dim mblnchkNm1Flag As Boolean : Dim mintchkNm1_X As Integer : Dim mintchkNm1_Y As Integer : Dim mstrchkNm1 As String
        Dim mblnchkNm2Flag As Boolean : Dim mintchkNm2_X As Integer : Dim mintchkNm2_Y As Integer : Dim mstrchkNm2 As String
        Dim mblnchkNm3Flag As Boolean : Dim mintchkNm3_X As Integer : Dim mintchkNm3_Y As Integer : Dim mstrchkNm3 As String
        Dim mblnchkNm4Flag As Boolean : Dim mintchkNm4_X As Integer : Dim mintchkNm4_Y As Integer : Dim mstrchkNm4 As String
        Dim mblnchkNm5Flag As Boolean : Dim mintchkNm5_X As Integer : Dim mintchkNm5_Y As Integer : Dim mstrchkNm5 As String
        Dim mblnchkNm6Flag As Boolean : Dim mintchkNm6_X As Integer : Dim mintchkNm6_Y As Integer : Dim mstrchkNm6 As String
        Dim mblnchkNm7Flag As Boolean : Dim mintchkNm7_X As Integer : Dim mintchkNm7_Y As Integer : Dim mstrchkNm7 As String
        Dim mblnchkNm8Flag As Boolean : Dim mintchkNm8_X As Integer : Dim mintchkNm8_Y As Integer : Dim mstrchkNm8 As String
    End Structure

    Public Structure udtCommandData
        Dim mstrConnand As String
    End Structure

    Public Class mFrmプリント範囲
        Inherits Form

        Public Event Frmプリント範囲_ShownGo()
        Public Event Frmプリント範囲_Disp_New_Go()
        Public Event Frmプリント範囲_Out(ByVal e As Integer)
        Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)
        Public Event Frmプリント範囲_Lost(ByVal e As Integer)
        Public Event Frmプリント範囲_Got(ByVal e As Integer)
        Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk2chg(ByVal e As Integer)

        Public mcnnMate As OracleConnection
        Public gobjCommDB As clsCommDB.clsCommDB
        Public mstr画面定義_File As String = ""
        Public Fkey(24) As Boolean
        Public mblnChk_Cancel As Boolean
        Public mblnERR_On As Boolean
        Public glngIni担当者 As Long

        Public gudt項目Data() As udt項目Data
        Public gudtチェックボックス項目Data() As udtボックス項目Data
        Public gudtラジオボックス項目Data() As udtボックス項目Data
        Public gudtCommandData() As udtCommandData

        Public CntHP As New cntHaedPanel86.cntHeadPanel86
        Public CntFP As New cntFkeyPanel86.cntFkeyPanel86
        Public lbl部門NmFrom As New Label

        Public txt店舗From, txt店舗To, txt年月From, txt年月To, txt日付From, txt日付To, txt大分類From, txt大分類To, _
               txt分類From, txt分類To, txt部門From, txt部門To, txt仕入先From, txt仕入先To, txtメーカーFrom, txtメーカーTo, _
               txt商品From, txt商品To, txt得意先From, txt得意先To, txt担当者From, txt担当者To, txtクラスFrom, txtクラスTo, _
               txt委託From, txt委託To, txtレポートFrom, txtレポートTo, txtレジFrom, txtレジTo, txt品番From, txt品番To, _
               txtカラーFrom, txtカラーTo, txtサイズFrom, txtサイズTo, txt季節From, txt季節To, txt年月日From, txt年月日To, _
               txt年月日２From, txt年月日２To, txt年月日３From, txt年月日３To, txt年月日４From, txt年月日４To As NnsTextBox.NnsTextBox
        Public lbl年月 As Label
        Public rbn1_1, rbn1_2, rbn1_3, rbn1_4, rbn1_5, rbn1_6, rbn1_7, rbn1_8, _
               rbn2_1, rbn2_2, rbn2_3, rbn2_4, rbn2_5, rbn2_6, rbn2_7, rbn2_8, _
               rbn3_1, rbn3_2, rbn3_3, rbn3_4, rbn3_5, rbn3_6, rbn3_7, rbn3_8 As RadioButton

        Public gFrm店舗選択 As New mFrm店舗選択
        Public gFrm部門選択 As New mFrm部門選択
        Public gFrm季節選択 As New mFrm季節選択
        Public gFrm仕入選択 As New mFrm仕入選択
        Public gFrmメーカー選択 As New mFrmメーカー選択

        Private mlblName(23) As Label
        Private mlblKara(23) As Label
        Private mtxtFrom(23), mtxtTo(23) As NnsTextBox.NnsTextBox
        Private mrbn(3, 8) As RadioButton
        Private mchk(2, 8) As CheckBox
        Private mlstErr As New HashSet(Of Integer)

        Public Sub New()
            Me.Text = "プリント範囲"
            Me.ClientSize = New Size(800, 600)
            Me.KeyPreview = True
            Me.StartPosition = FormStartPosition.CenterScreen
            CntHP.Location = New Point(0, 0)
            CntFP.Location = New Point(2, 498)
            Me.Controls.Add(CntHP)
            Me.Controls.Add(CntFP)
            For intI As Integer = 1 To 23
                mlblName(intI) = New Label With {.AutoSize = True, .Visible = False}
                mlblKara(intI) = New Label With {.Text = "～", .AutoSize = True, .Visible = False}
                mtxtFrom(intI) = New NnsTextBox.NnsTextBox With {.Tag = intI, .Visible = False}
                mtxtTo(intI) = New NnsTextBox.NnsTextBox With {.Tag = -intI, .Visible = False}
                For Each txt As NnsTextBox.NnsTextBox In New NnsTextBox.NnsTextBox() {mtxtFrom(intI), mtxtTo(intI)}
                    AddHandler txt.Enter, AddressOf txt_Enter
                    AddHandler txt.Leave, AddressOf txt_Leave
                    AddHandler txt.KeyPress, AddressOf txt_KeyPress
                    AddHandler txt.TextChanged, AddressOf txt_TextChanged
                Next
                Me.Controls.AddRange(New Control() {mlblName(intI), mtxtFrom(intI), mlblKara(intI), mtxtTo(intI)})
            Next
            txt店舗From = mtxtFrom(1) : txt店舗To = mtxtTo(1) : txt年月From = mtxtFrom(2) : txt年月To = mtxtTo(2)
            txt日付From = mtxtFrom(3) : txt日付To = mtxtTo(3) : txt大分類From = mtxtFrom(4) : txt大分類To = mtxtTo(4)
            txt分類From = mtxtFrom(5) : txt分類To = mtxtTo(5) : txt部門From = mtxtFrom(6) : txt部門To = mtxtTo(6)
            txt仕入先From = mtxtFrom(7) : txt仕入先To = mtxtTo(7) : txtメーカーFrom = mtxtFrom(8) : txtメーカーTo = mtxtTo(8)
            txt商品From = mtxtFrom(9) : txt商品To = mtxtTo(9) : txt得意先From = mtxtFrom(10) : txt得意先To = mtxtTo(10)
            txt担当者From = mtxtFrom(11) : txt担当者To = mtxtTo(11) : txtクラスFrom = mtxtFrom(12) : txtクラスTo = mtxtTo(12)
            txt委託From = mtxtFrom(13) : txt委託To = mtxtTo(13) : txtレポートFrom = mtxtFrom(14) : txtレポートTo = mtxtTo(14)
            txtレジFrom = mtxtFrom(15) : txtレジTo = mtxtTo(15) : txt品番From = mtxtFrom(16) : txt品番To = mtxtTo(16)
            txtカラーFrom = mtxtFrom(17) : txtカラーTo = mtxtTo(17) : txtサイズFrom = mtxtFrom(18) : txtサイズTo = mtxtTo(18)
            txt季節From = mtxtFrom(19) : txt季節To = mtxtTo(19) : txt年月日From = mtxtFrom(20) : txt年月日To = mtxtTo(20)
            txt年月日２From = mtxtFrom(21) : txt年月日２To = mtxtTo(21) : txt年月日３From = mtxtFrom(22) : txt年月日３To = mtxtTo(22)
            txt年月日４From = mtxtFrom(23) : txt年月日４To = mtxtTo(23)
            lbl年月 = mlblName(2)
            Me.Controls.Add(lbl部門NmFrom)
            For intG As Integer = 1 To 3
                For intK As Integer = 1 To 8
                    mrbn(intG, intK) = New RadioButton With {.Tag = intG * 10 + intK, .Visible = False}
                    AddHandler mrbn(intG, intK).CheckedChanged, AddressOf box_CheckedChanged
                    If intG <= 2 Then
                        mchk(intG, intK) = New CheckBox With {.Tag = -(intG * 10 + intK), .Visible = False}
                        AddHandler mchk(intG, intK).CheckedChanged, AddressOf box_CheckedChanged
                    End If
                Next
            Next
            rbn1_1 = mrbn(1, 1) : rbn1_2 = mrbn(1, 2) : rbn1_3 = mrbn(1, 3) : rbn1_4 = mrbn(1, 4) : rbn1_5 = mrbn(1, 5) : rbn1_6 = mrbn(1, 6) : rbn1_7 = mrbn(1, 7) : rbn1_8 = mrbn(1, 8)
            rbn2_1 = mrbn(2, 1) : rbn2_2 = mrbn(2, 2) : rbn2_3 = mrbn(2, 3) : rbn2_4 = mrbn(2, 4) : rbn2_5 = mrbn(2, 5) : rbn2_6 = mrbn(2, 6) : rbn2_7 = mrbn(2, 7) : rbn2_8 = mrbn(2, 8)
            rbn3_1 = mrbn(3, 1) : rbn3_2 = mrbn(3, 2) : rbn3_3 = mrbn(3, 3) : rbn3_4 = mrbn(3, 4) : rbn3_5 = mrbn(3, 5) : rbn3_6 = mrbn(3, 6) : rbn3_7 = mrbn(3, 7) : rbn3_8 = mrbn(3, 8)
            AddHandler CntFP.cntFkey_Down, AddressOf CntFP_cntFkey_Down
        End Sub

#Region "画面レイアウト"
        Private Sub mFrmプリント範囲_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            glngIni担当者 = CLng(Val(gobjCommDB.Xml初期設定.Xml担当者))
            For intI As Integer = 1 To 23
                sub項目配置(intI)
            Next
            For intG As Integer = 1 To 3
                subボックス配置(gudtラジオボックス項目Data(intG), intG, True)
                If intG <= 2 Then subボックス配置(gudtチェックボックス項目Data(intG), intG, False)
            Next
        End Sub

        Private Sub sub項目配置(ByVal intI As Integer)
            Dim udt As udt項目Data = gudt項目Data(intI)
            Dim blnFree As Boolean = (udt.mintFlag = 10 OrElse udt.mintFlag = 11)
            Dim intY As Integer = udt.mintPosY
            mlblName(intI).Text = udt.mstrName
            mlblName(intI).Location = New Point(20, intY + 3)
            mtxtFrom(intI).SetBounds(udt.mintPosX, intY, 110, 22)
            mlblKara(intI).Location = New Point(udt.mintPosX + 115, intY + 3)
            mtxtTo(intI).SetBounds(udt.mintPosX + 140, intY, 110, 22)
            mtxtFrom(intI).TabIndex = intY * 10 : mtxtTo(intI).TabIndex = intY * 10 + 1
            mlblName(intI).Visible = (udt.mintFlag = 1 OrElse blnFree)
            mtxtFrom(intI).Visible = mlblName(intI).Visible
            mtxtTo(intI).Visible = (udt.mintFlag = 1 AndAlso udt.mintToTxtFlag = 1)
            mlblKara(intI).Visible = mtxtTo(intI).Visible
            mtxtFrom(intI).ReadOnly = blnFree
            If blnFree Then
                mtxtFrom(intI).Text = "自由選択"
            ElseIf intI = 16 Then
                mtxtFrom(intI).Text = udt.mstrInitFrom.Trim : mtxtTo(intI).Text = udt.mstrInitTo
            ElseIf udt.mintNoteFlag = 2 Then
                mtxtFrom(intI).Text = Format(udt.mlngInitFrom, "0000/00/00") : mtxtTo(intI).Text = Format(udt.mlngInitTo, "0000/00/00")
            Else
                mtxtFrom(intI).Text = CStr(udt.mlngInitFrom) : mtxtTo(intI).Text = CStr(udt.mlngInitTo)
            End If
            Dim intMax As Integer = If(udt.mintNoteFlag = 2, udt.mintNnsMaxByte + 2, udt.mintNnsMaxByte) ' 日付は数字と "/" 2つ
            mtxtFrom(intI).MaxLength = intMax : mtxtTo(intI).MaxLength = intMax
            If intI = 6 Then lbl部門NmFrom.SetBounds(udt.mintPosX + 260, intY + 3, 200, 20)
        End Sub

        Private Sub subボックス配置(ByVal udt As udtボックス項目Data, ByVal intG As Integer, ByVal blnRadio As Boolean)
            If udt.mintFlag <> 1 Then Exit Sub
            Dim gbx As New GroupBox With {.Text = udt.mstrGbxNm}
            gbx.SetBounds(udt.mintLocationX, udt.mintLocationY, udt.mintSizeWidth, udt.mintSizeHeight)
            Me.Controls.Add(gbx)
            Dim typ As Type = GetType(udtボックス項目Data)
            For intK As Integer = 1 To 8
                Dim ctl As ButtonBase = If(blnRadio, CType(mrbn(intG, intK), ButtonBase), mchk(intG, intK))
                ctl.Text = CStr(typ.GetField("mstrchkNm" & intK).GetValue(udt))
                ctl.Location = New Point(CInt(typ.GetField("mintchkNm" & intK & "_X").GetValue(udt)), CInt(typ.GetField("mintchkNm" & intK & "_Y").GetValue(udt)))
                ctl.AutoSize = True
                ctl.Visible = CBool(typ.GetField("mblnchkNm" & intK & "Flag").GetValue(udt))
                gbx.Controls.Add(ctl)
            Next
        End Sub
#End Region

#Region "イベント"
        Private Sub mFrmプリント範囲_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
            RaiseEvent Frmプリント範囲_ShownGo()
            RaiseEvent Frmプリント範囲_Disp_New_Go()
        End Sub

        ''' <summary>入力番号：From は 200+項目、To は 300+項目、自由選択は 店舗 5・部門 102・季節 105</summary>
        Private Function FncNo(ByVal txt As Control) As Integer
            Dim intI As Integer = Math.Abs(CInt(txt.Tag))
            If txt.Tag < 0 Then Return 300 + intI
            If txt Is mtxtFrom(intI) AndAlso mtxtFrom(intI).ReadOnly Then
                Select Case intI
                    Case 1 : Return 5
                    Case 6 : Return 102
                    Case 19 : Return 105
                End Select
            End If
            Return 200 + intI
        End Function

        Private Sub txt_Enter(ByVal sender As Object, ByVal e As EventArgs)
            Dim intI As Integer = Math.Abs(CInt(sender.Tag))
            If Not mblnERR_On Then
                CntFP.mcntFPstrMsg = Trim(gudt項目Data(intI).mstrMemo1)
                CntFP.cntsubFP_Disp(5)
            End If
            If CType(sender, TextBox).ReadOnly Then
                If intI = 7 Then Sub仕入自由選択()
                If intI = 8 Then Subメーカー自由選択()
            End If
            RaiseEvent Frmプリント範囲_Got(FncNo(sender))
        End Sub

        Private Sub txt_Leave(ByVal sender As Object, ByVal e As EventArgs)
            If mblnChk_Cancel = False Then sub入力チェック(CType(sender, NnsTextBox.NnsTextBox))
            RaiseEvent Frmプリント範囲_Lost(FncNo(sender))
        End Sub

        Private Sub txt_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
            RaiseEvent Frmプリント範囲_TxtIn(FncNo(sender))
        End Sub

        Private Sub txt_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent Frmプリント範囲_Txtchg(FncNo(sender))
        End Sub

        Private Sub box_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
            Dim intTag As Integer = CInt(sender.Tag)
            Dim intK As Integer = Math.Abs(intTag) Mod 10
            Select Case intTag
                Case 11 To 18 : RaiseEvent Frmプリント範囲_Rbn1Chg(intK)
                Case 21 To 28 : RaiseEvent Frmプリント範囲_Rbn2Chg(intK)
                Case 31 To 38 : RaiseEvent Frmプリント範囲_Rbn3Chg(intK)
                Case -18 To -11 : RaiseEvent Frmプリント範囲_Chk1Chg(intK)
                Case -28 To -21 : RaiseEvent Frmプリント範囲_Chk2chg(intK)
            End Select
        End Sub

        Private Sub mFrmプリント範囲_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
            If e.KeyCode < Keys.F1 OrElse e.KeyCode > Keys.F12 Then Exit Sub
            e.Handled = True
            If TypeOf Me.ActiveControl Is NnsTextBox.NnsTextBox Then sub入力チェック(CType(Me.ActiveControl, NnsTextBox.NnsTextBox))
            CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1 + If(e.Shift, 12, 0))
        End Sub

        Private Sub CntFP_cntFkey_Down(ByVal e As Integer)
            If e = 13 Then sub担当者入力()
            If Fkey(e) Then RaiseEvent Frmプリント範囲_Out(e)
        End Sub

        ''' <summary>Fkey の状態をファンクションパネルへ反映する。</summary>
        Public Sub subFkey_Function()
            For intI As Integer = 1 To 24
                CntFP.mcntFPintF_FUNC(intI) = Fkey(intI)
            Next
            CntFP.cntsubFP_Disp(1)
        End Sub

        Private Sub sub担当者入力()
            Dim frm As New FrmPassWord.mFrmPassWord With {.Text = "担当者"}
            frm.txtPassWord.UseSystemPasswordChar = False
            frm.ShowDialog()
            If frm.mintPassWord > 0 Then
                glngIni担当者 = frm.mintPassWord
                CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
                CntHP.mcntHP_Disp()
            End If
        End Sub
#End Region

#Region "入力チェック"
        ''' <summary>範囲・日付・大小をチェックし、エラーならパネルに表示する。エラーの項目が残る間 mblnERR_On を立てる。</summary>
        Private Sub sub入力チェック(ByVal txt As NnsTextBox.NnsTextBox)
            Dim intI As Integer = Math.Abs(CInt(txt.Tag))
            If txt.ReadOnly OrElse intI = 16 Then Exit Sub
            Dim strErr As String = FncChk(intI, mtxtFrom(intI))
            If strErr = "" AndAlso mtxtTo(intI).Visible Then strErr = FncChk(intI, mtxtTo(intI))
            If strErr = "" AndAlso mtxtTo(intI).Visible AndAlso FncValue(mtxtFrom(intI)) > FncValue(mtxtTo(intI)) Then
                strErr = "開始が終了を超えています。"
            End If
            If strErr = "" Then mlstErr.Remove(intI) Else mlstErr.Add(intI)
            mblnERR_On = (mlstErr.Count > 0)
            If strErr <> "" Then
                CntFP.mcntFPstrMsg = Trim(gudt項目Data(intI).mstrName) & " " & strErr
                CntFP.cntsubFP_Disp(5)
            End If
            If intI = 6 AndAlso strErr = "" Then
                Dim objBumon As New clsBUMON.clsBUMON With {.mcnnMate = mcnnMate}
                objBumon.mudtBUMON(0).mintBUMON = CInt(FncValue(txt部門From))
                lbl部門NmFrom.Text = If(objBumon.fnc部門_get(), objBumon.mudtBUMON(0).mstrBUMON_NM, "")
            End If
        End Sub

        Private Function FncValue(ByVal txt As TextBox) As Long
            Return CLng(Val(txt.Text.Replace("/", "")))
        End Function

        Private Function FncChk(ByVal intI As Integer, ByVal txt As TextBox) As String
            Dim strD As String = txt.Text.Trim.Replace("/", "")
            If strD = "" OrElse Not strD.All(AddressOf Char.IsDigit) Then Return "数字を入力してください。"
            If gudt項目Data(intI).mintNoteFlag = 2 AndAlso strD <> "00000000" AndAlso strD <> "99999999" Then
                Dim dtm As Date
                If Not Date.TryParseExact(strD, "yyyyMMdd", Nothing, Globalization.DateTimeStyles.None, dtm) Then Return "日付が正しくありません。"
                txt.Text = Format(dtm, "yyyy/MM/dd")
            End If
            Dim lng As Long = CLng(strD)
            If lng < gudt項目Data(intI).mlngInitFrom OrElse lng > gudt項目Data(intI).mlngInitTo Then Return "範囲外です。"
            Return ""
        End Function
#End Region

#Region "自由選択"
        Public Sub Sub店舗自由選択()
            gFrm店舗選択.Sub選択(New clsTENPO.clsTENPO With {.mcnnMate = mcnnMate}.FncTENPO_List())
        End Sub

        Public Sub Sub部門自由選択()
            gFrm部門選択.Sub選択(New clsBUMON.clsBUMON With {.mcnnMate = mcnnMate}.FncBUMON_List())
        End Sub

        Public Sub Sub季節自由選択()
            gFrm季節選択.Sub選択(clsCommDB.FncMaster(mcnnMate, "KISETU"))
        End Sub

        Public Sub Sub仕入自由選択()
            gFrm仕入選択.Sub選択(clsCommDB.FncMaster(mcnnMate, "SIIRE"))
        End Sub

        Public Sub Subメーカー自由選択()
            gFrmメーカー選択.Sub選択(clsCommDB.FncMaster(mcnnMate, "MAKER"))
        End Sub
#End Region

    End Class

    Public Structure udtTENPO_SET
        Dim blnTSEL As Boolean
        Dim intCd As Integer
    End Structure

    Public Structure udtBUMON_SET
        Dim blnBSEL As Boolean
        Dim intCd As Integer
    End Structure

    Public Structure udtSEL_SET
        Dim blnSEL As Boolean
        Dim intCd As Integer
    End Structure

    ''' <summary>コード・名称の一覧にチェックを付けて選ぶ画面</summary>
    Public Class mFrm自由選択
        Inherits Form
        Public clbList As New CheckedListBox
        Protected mintCd() As Integer = {}
        Protected mblnSEL() As Boolean = {}

        Public Sub New()
            Me.Text = "自由選択"
            Me.ClientSize = New Size(320, 360)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.StartPosition = FormStartPosition.CenterScreen
            clbList.SetBounds(10, 10, 300, 300)
            clbList.CheckOnClick = True
            Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
            btnOK.SetBounds(230, 320, 80, 28)
            Me.Controls.AddRange(New Control() {clbList, btnOK})
            Me.AcceptButton = btnOK
        End Sub

        ''' <summary>一覧を表示し、閉じた時のチェックを mintCd・mblnSEL に残す。</summary>
        Protected Sub Sub一覧選択(ByVal dtb As DataTable)
            clbList.Items.Clear()
            For Each row As DataRow In dtb.Rows
                clbList.Items.Add(CStr(row(0)) & " " & CStr(row(1)))
            Next
            Me.ShowDialog()
            ReDim mintCd(dtb.Rows.Count - 1)
            ReDim mblnSEL(dtb.Rows.Count - 1)
            For intI As Integer = 0 To dtb.Rows.Count - 1
                mintCd(intI) = CInt(dtb.Rows(intI)(0))
                mblnSEL(intI) = clbList.GetItemChecked(intI)
            Next
        End Sub

        ''' <summary>閉じた時のコードとチェックから選択行の配列を作る。</summary>
        Protected Function FncSET(Of T)(ByVal fncRow As Func(Of Integer, Boolean, T)) As T()
            Return Enumerable.Range(0, mintCd.Length).Select(Function(intI) fncRow(mintCd(intI), mblnSEL(intI))).ToArray()
        End Function
    End Class

    Public Class mFrm店舗選択
        Inherits mFrm自由選択
        Public mintTenpo_Max As Integer
        Public mudtTENPO_SET() As udtTENPO_SET = {}

        Public Sub Sub選択(ByVal dtb As DataTable)
            Sub一覧選択(dtb)
            mintTenpo_Max = mintCd.Length
            mudtTENPO_SET = FncSET(Function(intCd, blnSEL) New udtTENPO_SET With {.intCd = intCd, .blnTSEL = blnSEL})
        End Sub
    End Class

    Public Class mFrm部門選択
        Inherits mFrm自由選択
        Public mintBumon_Max As Integer
        Public mudtBUMON_SET() As udtBUMON_SET = {}

        Public Sub Sub選択(ByVal dtb As DataTable)
            Sub一覧選択(dtb)
            mintBumon_Max = mintCd.Length
            mudtBUMON_SET = FncSET(Function(intCd, blnSEL) New udtBUMON_SET With {.intCd = intCd, .blnBSEL = blnSEL})
        End Sub
    End Class

    Public Class mFrm季節選択
        Inherits mFrm自由選択
        Public mintKisetu_Max As Integer
        Public mudtKISETU_SET() As udtSEL_SET = {}

        Public Sub Sub選択(ByVal dtb As DataTable)
            Sub一覧選択(dtb)
            mintKisetu_Max = mintCd.Length
            mudtKISETU_SET = FncSET(Function(intCd, blnSEL) New udtSEL_SET With {.intCd = intCd, .blnSEL = blnSEL})
        End Sub
    End Class

    Public Class mFrm仕入選択
        Inherits mFrm自由選択
        Public mintSiire_Max As Integer
        Public mudtSiire_SET() As udtSEL_SET = {}

        Public Sub Sub選択(ByVal dtb As DataTable)
            Sub一覧選択(dtb)
            mintSiire_Max = mintCd.Length
            mudtSiire_SET = FncSET(Function(intCd, blnSEL) New udtSEL_SET With {.intCd = intCd, .blnSEL = blnSEL})
        End Sub
    End Class

    Public Class mFrmメーカー選択
        Inherits mFrm自由選択
        Public mintmaker_Max As Integer
        Public mudtmaker_SET() As udtSEL_SET = {}

        Public Sub Sub選択(ByVal dtb As DataTable)
            Sub一覧選択(dtb)
            mintmaker_Max = mintCd.Length
            mudtmaker_SET = FncSET(Function(intCd, blnSEL) New udtSEL_SET With {.intCd = intCd, .blnSEL = blnSEL})
        End Sub
    End Class

End Namespace
