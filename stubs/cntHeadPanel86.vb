' Stand-in for the company's header panel cntHaedPanel86: the title (slot 0) and the slots 1-11
' (name, version, store, terminal, staff, printer) in one line.
Namespace cntHaedPanel86

    Public Class cntHeadPanel86
        Inherits UserControl

        Public mcntHP_NAME(11) As String
        Public lblTitle As New Label
        Public lblInfo As New Label

        Public Sub New()
            Me.Size = New Size(800, 80)
            Me.BackColor = Color.Navy
            lblTitle.SetBounds(10, 8, 780, 32)
            lblTitle.Font = New Font(lblTitle.Font.FontFamily, 16)
            lblTitle.ForeColor = Color.White
            lblInfo.SetBounds(10, 48, 780, 24)
            lblInfo.ForeColor = Color.White
            Me.Controls.Add(lblTitle)
            Me.Controls.Add(lblInfo)
            mcntHP_Init()
        End Sub

        Public Sub mcntHP_Init()
            For intI As Integer = 0 To 11
                mcntHP_NAME(intI) = ""
            Next
        End Sub

        Public Sub mcntHP_Disp()
            lblTitle.Text = mcntHP_NAME(0)
            Dim strInfo As String = ""
            For intI As Integer = 1 To 11
                If mcntHP_NAME(intI) <> "" Then strInfo &= mcntHP_NAME(intI) & "  "
            Next
            lblInfo.Text = strInfo.TrimEnd
        End Sub
    End Class

End Namespace
