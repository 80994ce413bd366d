Imports DataDynamics.ActiveReports.Document

''' <summary>F5 表示, F6 即印字 and F7 ＰＤＦ: the report RptSK2512B_Out through mFrmRptPrint.</summary>
Public Class ReportTests

    ''' <summary>The report's rows: the name and the 56 value cells (8 groups × 7 columns), "|"-separated.</summary>
    Friend Shared Function Rows(ByVal doc As Document) As List(Of String)
        ' Takes text items (Kind 0) from Y 190 down, one line per distinct Y, top to bottom. Each
        ' item is placed by X: under 170 goes to cell 0 (the name), otherwise to cell
        ' (X-170)\26+1, so X 170-195 is cell 1 and X 196 is cell 2. A later item in the same cell
        ' overwrites the earlier one, and empty cells join as empty text.
        Dim result As New List(Of String)
        For Each pg As Page In doc.Pages
            For Each line In pg.Items.Where(Function(i) i.Kind = 0 AndAlso i.Y >= 190).GroupBy(Function(i) i.Y).OrderBy(Function(g) g.Key)
                Dim cells(56) As String
                For Each itm As DrawItem In line
                    cells(If(itm.X < 170, 0, CInt(Math.Floor((itm.X - 170) / 26)) + 1)) = itm.Text
                Next
                result.Add(String.Join("|", cells))
            Next
        Next
        Return result
    End Function

    <Fact>
    Public Sub F5ShowsDepartmentsWithSubtotalsAndTotal()
        Dim run As New ProgramRun()
        Dim doc As Document = Nothing
        run.TickStores()
        run.Fetch(5)
        run.OnForm(Of SK2512B.mFrmRptPrint)(
            Sub(f)
                ' The preview's document is kept for the asserts after the run. Key 1 on that
                ' form's panel closes it so that Quit reaches the dialog.
                doc = f.mrptSK2512B.Document
                f.Controls.OfType(Of cntFkeyPanel86.cntFkeyPanel86)().First().btnKey(1).PerformClick()
            End Sub)
        run.Quit()
        run.Run()
        Dim texts = doc.Pages(0).Items.Select(Function(i) i.Text).ToList()
        Assert.Contains("ﾙｰﾃｨﾝｸﾞ別売上構成表(Ｂ)", texts)
        Assert.Contains("売上期間: ", texts)
        Assert.Contains("2026/12/01", texts)
        ' The top-right counter reads ﾍﾟｰｼﾞ 1 / 1, so all eight lines fit on one page.
        Assert.Equal({"ﾍﾟｰｼﾞ", "1", "/", "1"}, doc.Pages(0).Items.Where(Function(i) i.Kind = 0 AndAlso i.Y = 20 AndAlso i.X >= 1460).OrderBy(Function(i) i.X).Select(Function(i) i.Text))
        Dim lines = Rows(doc)
        ' A 小計 line follows the first three departments and then the next two, and 合計 ends the
        ' list.
        Assert.Equal({"婦人服", "紳士服", "子供服", "小計", "雑貨", "催事", "小計", "合計"}, lines.Select(Function(r) r.Split("|"c)(0)))
        ' 婦人服: the 11 group (third) has no loss, so its loss rate is blank.
        Assert.Equal("婦人服|310||49%|23%|2%|540|54.0D|200|65%|63%|28%|2%|450|69.8D|60|19%|71%|25%||90|46.5D|40|13%|67%||2%|0||0|||||0||0|||||0||0|||||0||10|3%|100%|30%|4%|0|", lines(0))
        ' The fourth cell matches each line's share of the 630 total: 310/630 rounds to 49 and
        ' 505/630 to 80. The total line leaves that cell blank.
        Assert.Equal("小計|505||80%|25%|2%|",
                     String.Join("|", lines(3).Split("|"c).Take(6)) & "|")
        Assert.Equal("合計|630|||27%|2%|", String.Join("|", lines(7).Split("|"c).Take(6)) & "|")
    End Sub

    <Fact>
    Public Sub F6PrintsThePagesWithMessages24And25()
        Dim run As New ProgramRun()
        run.TickStores()
        run.Fetch(6)
        run.Quit()
        run.Run()
        ' ProgramRun deletes the PRINT folder before each run, so the single PNG belongs to this
        ' run.
        Assert.Single(Directory.GetFiles(Path.Combine(run.ProgramDir, "PRINT"), "*.png"))
        Dim shown = run.PanelMessages.Where(Function(m) m = "印刷中です。" OrElse m = "印刷が終了しました。").ToList()
        Assert.Equal({"印刷中です。", "印刷が終了しました。"}, shown)
    End Sub

    ''' <summary>F7 cancelled writes nothing; F7 saved writes one PDF page per report page.</summary>
    <Fact>
    Public Sub F7WritesThePdf()
        Dim run As New ProgramRun()
        run.TickStores()
        run.Fetch(7)
        run.SaveAs(Nothing)
        ' After the cancelled save, this step waits for the dialog on top with WorkDir still
        ' empty, then presses F7 again.
        run.Await(Function() Directory.GetFiles(run.WorkDir).Length = 0 AndAlso TypeOf ProgramRun.Top() Is Frmプリント範囲.mFrmプリント範囲, Sub() ProgramRun.Press(7))
        run.SaveAs("out")
        run.Quit()
        run.Run()
        Dim pdf As String = File.ReadAllText(Path.Combine(run.WorkDir, "out.PDF"), Text.Encoding.ASCII)
        Assert.StartsWith("%PDF", pdf)
        ' Counts page objects but not the /Pages node, so one match means one page.
        Assert.Equal(1, Text.RegularExpressions.Regex.Matches(pdf, "/Type\s*/Page\b(?!s)").Count)
    End Sub
End Class
