' Stand-in for the company's function-key panel cntFkeyPanel86: a message line, a progress bar and
' 24 keys (F1-F12, Shift+F1-F12 as 13-24) that raise cntFkey_Down when enabled.
Namespace cntFkeyPanel86

    Public Class cntFkeyPanel86
        Inherits UserControl

        Public Event cntFkey_Down(ByVal e As Integer)

        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String = ""
        Public mcntFPintPbar(1) As Integer

        Public lblMsg As New Label
        Public pbrBar As New ProgressBar
        Public btnKey(24) As Button

        Public Sub New()
            Me.Size = New Size(796, 99)
            lblMsg.SetBounds(2, 2, 790, 20)
            lblMsg.BackColor = Color.White
            lblMsg.ForeColor = Color.Black
            pbrBar.SetBounds(2, 24, 790, 8)
            Me.Controls.Add(lblMsg)
            Me.Controls.Add(pbrBar)
            For intI As Integer = 1 To 24
                btnKey(intI) = New Button With {.Tag = intI, .Visible = False, .TabStop = False}
                btnKey(intI).SetBounds(2 + ((intI - 1) Mod 12) * 66, 34 + ((intI - 1) \ 12) * 32, 64, 30)
                AddHandler btnKey(intI).Click, AddressOf btnKey_Click
                Me.Controls.Add(btnKey(intI))
            Next
            mcntFP_Init()
        End Sub

        Public Sub mcntFP_Init()
            For intI As Integer = 0 To 24
                mcntFPintF_FUNC(intI) = False
                mcntFPstrL_NAME(intI) = ""
                mcntFPstrB_NAME(intI) = ""
                mcntFPcolBColor(intI) = Color.LightGray
                mcntFPcolFColor(intI) = Color.Black
            Next
            mcntFPstrMsg = ""
            mcntFPintPbar(0) = 0
            mcntFPintPbar(1) = 0
        End Sub

        ''' <summary>1:キー表示 5:メッセージ表示 6:プログレスバー表示</summary>
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Select Case intMode
                Case 1
                    For intI As Integer = 1 To 24
                        With btnKey(intI)
                            .Text = mcntFPstrL_NAME(intI).Trim & " " & mcntFPstrB_NAME(intI)
                            .BackColor = mcntFPcolBColor(intI)
                            .ForeColor = mcntFPcolFColor(intI)
                            .Visible = mcntFPstrB_NAME(intI) <> ""
                            .Enabled = mcntFPintF_FUNC(intI)
                        End With
                    Next
                Case 5
                    lblMsg.Text = mcntFPstrMsg
                Case 6
                    pbrBar.Maximum = Math.Max(mcntFPintPbar(0), 0)
                    pbrBar.Value = Math.Max(0, Math.Min(mcntFPintPbar(1), pbrBar.Maximum))
            End Select
            lblMsg.Refresh()
        End Sub

        ''' <summary>有効なキーなら cntFkey_Down を起こす。</summary>
        Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
            If intKey >= 1 AndAlso intKey <= 24 AndAlso mcntFPintF_FUNC(intKey) Then RaiseEvent cntFkey_Down(intKey)
        End Sub

        Private Sub btnKey_Click(ByVal sender As Object, ByVal e As EventArgs)
            cntFkey_Down_Chk(CInt(CType(sender, Button).Tag))
        End Sub
    End Class

End Namespace
