''' <summary>Start and exit: the settings are read, the screen definition is written, and F1 saves the settings.</summary>
Public Class StartTests
    <Fact>
    Public Sub StartShowsTheDialogAndF1SavesTheSettings()
        Dim run As New ProgramRun()
        Dim title As String = "", header As String = ""
        run.TickStores()
        run.OnForm(Of Frmプリント範囲.mFrmプリント範囲)(
            Sub(d)
                title = d.Text
                header = d.CntHP.lblTitle.Text & "|" & d.CntHP.lblInfo.Text & "|" & String.Join(",", Enumerable.Range(1, 24).Where(Function(n) d.CntFP.btnKey(n).Enabled).Select(Function(n) d.CntFP.btnKey(n).Text))
                ProgramRun.Press(1)
            End Sub)
        run.Run()
        Assert.Equal("SK2512Bﾙｰﾃｨﾝｸﾞ別売上構成表(Ｂ)", title)
        Assert.Equal("ﾙｰﾃｨﾝｸﾞ別売上構成表(Ｂ)|サンプル商事  Ver 1.0.0.0  店舗番号:  1  端末番号:  1  担当者:  00001|F1 終了,F3 中止,F5 表示,F6 即印字,F7 ＰＤＦ,F8 ＣＳＶ,F1 担当者,F5 設定", header)
        Assert.Contains("<Xml担当者>00001</Xml担当者>", run.Settings())

        ' The default screen definition was written; the next start reads it back.
        Dim definition As String = File.ReadAllText(ProgramRun.DefinitionFile, Text.Encoding.GetEncoding("Shift_JIS"))
        Dim rerun As New ProgramRun(definition.Replace("ﾙｰﾃｨﾝｸﾞ別売上構成表(Ｂ)", "売上構成表"))
        rerun.TickStores()
        rerun.OnForm(Of Frmプリント範囲.mFrmプリント範囲)(
            Sub(d)
                title = d.Text
                ProgramRun.Press(1)
            End Sub)
        rerun.Run()
        Assert.Equal("SK2512B売上構成表", title)
    End Sub
End Class
