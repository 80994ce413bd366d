''' <summary>The print-range dialog's own keys: F3, Shift+F1, Shift+F5, and a wrong entry.</summary>
Public Class DialogTests

    <Fact>
    Public Sub F3PutsTheFocusOnTheStoreField()
        Dim run As New ProgramRun()
        Dim focused As Control = Nothing
        run.TickStores()
        run.OnForm(Of Frmプリント範囲.mFrmプリント範囲)(
            Sub(d)
                ' Focus starts on the sales-date box so that a move made by F3 shows.
                ' ActiveControl is read in the same step, before F1 closes the dialog.
                d.txt年月日２From.Focus()
                ProgramRun.Press(3)
                focused = d.ActiveControl
                ProgramRun.Press(1)
            End Sub)
        run.Run()
        Assert.Equal("txt店舗From", If(focused Is Nothing, "", FieldName(focused)))
    End Sub

    ''' <summary>
    ''' Finds a control's name by scanning the dialog type's public fields for the one that holds
    ''' that very control on its form. A control not kept in a public field gives an empty string.
    ''' </summary>
    Private Shared Function FieldName(ByVal ctl As Control) As String
        For Each fi In GetType(Frmプリント範囲.mFrmプリント範囲).GetFields()
            If fi.GetValue(ctl.FindForm()) Is ctl Then Return fi.Name
        Next
        Return ""
    End Function

    <Fact>
    Public Sub ShiftF1ChangesTheStaffAndF1SavesIt()
        Dim run As New ProgramRun()
        Dim header As String = ""
        run.TickStores()
        ' Key 13 is Shift+F1. Each later step waits until its form is on top, so the password form
        ' has closed before the header is read.
        run.OnForm(Of Frmプリント範囲.mFrmプリント範囲)(Sub(d) ProgramRun.Press(13))
        run.OnForm(Of FrmPassWord.mFrmPassWord)(
            Sub(f)
                f.txtPassWord.Text = "42"
                CType(f.AcceptButton, Button).PerformClick()
            End Sub)
        run.OnForm(Of Frmプリント範囲.mFrmプリント範囲)(
            Sub(d)
                header = d.CntHP.lblInfo.Text
                ProgramRun.Press(1)
            End Sub)
        run.Run()
        ' The typed 42 is shown zero-padded to five digits, 00042, in both the header and the
        ' saved settings.
        Assert.EndsWith("担当者:  00042", header)
        Assert.Contains("<Xml担当者>00042</Xml担当者>", run.Settings())
    End Sub

    ''' <summary>Shift+F5 opens the settings screen behind the password: the settings' SuperPassWord keeps it open, another closes it.</summary>
    <Theory>
    <InlineData("2512", True)>
    <InlineData("1111", False)>
    Public Sub ShiftF5OpensTheSettingsBehindThePassword(ByVal password As String, ByVal opens As Boolean)
        Dim run As New ProgramRun()
        Dim title As String = Nothing
        run.TickStores()
        run.OnForm(Of Frmプリント範囲.mFrmプリント範囲)(Sub(d) ProgramRun.Press(17))
        run.OnForm(Of FrmPassWord.mFrmPassWord)(
            Sub(f)
                f.txtPassWord.Text = password
                CType(f.AcceptButton, Button).PerformClick()
            End Sub)
        ' Fires on either outcome: the settings form on top, or the dialog back on top once the
        ' timer has recorded and closed the message box. Without the message check, the step could
        ' act on the dialog before the box appears.
        run.Await(Function() TypeOf ProgramRun.Top() Is SK2512B.FrmSK2512BA_設定 OrElse (TypeOf ProgramRun.Top() Is Frmプリント範囲.mFrmプリント範囲 AndAlso run.Messages.Count > 0),
            Sub()
                Dim f = TryCast(ProgramRun.Top(), SK2512B.FrmSK2512BA_設定)
                If f IsNot Nothing Then
                    title = f.Controls.OfType(Of cntHaedPanel86.cntHeadPanel86)().First().lblTitle.Text
                    ' Key 1 on the settings form's own panel closes it so that Quit can reach the
                    ' dialog. With the wrong password f is Nothing and title stays Nothing.
                    f.Controls.OfType(Of cntFkeyPanel86.cntFkeyPanel86)().First().btnKey(1).PerformClick()
                End If
            End Sub)
        run.Quit()
        run.Run()
        If opens Then
            Assert.Equal("ﾙｰﾃｨﾝｸﾞ別売上構成比　設定", title)
            Assert.Empty(run.Messages)
        Else
            Assert.Null(title)
            Assert.Equal({"パスワードが違います。処理を終了します。"}, run.Messages)
        End If
    End Sub

    ''' <summary>A date that does not exist, or a From above its To, stops F5-F8 with message 17.</summary>
    <Fact>
    Public Sub AWrongEntryStopsTheKeysWithMessage17()
        Dim run As New ProgramRun()
        run.TickStores()
        ' Month 13, day 40 does not exist, and the next fetch has its From after its To. No SaveAs
        ' is queued, so neither key may open a save form.
        run.Fetch(8, "2026/13/40")
        run.Fetch(5, "2026/12/31", "2026/12/01")
        run.Quit()
        Try
            run.Run()
        Catch ex As Exception
            ' Rethrows with the panel's messages attached, so that a failure shows what the dialog
            ' displayed.
            Throw New Exception(String.Join(" / ", run.PanelMessages), ex)
        End Try
        Assert.Equal(2, run.PanelMessages.Where(Function(m) m = "入力に誤りがあります。訂正してください。").Count())
        Assert.Empty(Directory.GetFiles(run.WorkDir))
    End Sub
End Class
