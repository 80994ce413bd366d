Imports System.Text

''' <summary>F8 ＣＳＶ and the aggregation behind it (the company DB library, the store and Frm集計明細 stand-ins).</summary>
Public Class CsvTests
    ''' <summary>
    ''' The CSV is read back as Shift_JIS so that the katakana and kanji headings compare as they
    ''' were written.
    ''' </summary>
    Private Shared ReadOnly SJis As Encoding = Encoding.GetEncoding("Shift_JIS")

    ''' <summary>
    ''' Queues the user's steps in order: stores, dates with F8, the save form with out.csv in
    ''' WorkDir, then F1. With no codes every store is left unticked. After the run it checks that
    ''' the settings keep WorkDir as the last CSV folder.
    ''' </summary>
    Private Shared Function CsvRun(ByVal stockDate As String, ParamArray stores() As Integer) As String()
        Dim run As New ProgramRun()
        run.TickStores(stores)
        run.Fetch(8, stockDate:=stockDate)
        run.SaveAs("out.csv")
        run.Quit()
        run.Run()
        Assert.Contains("<XmlCSV_WRITE_PATHLast>" & run.WorkDir & "</XmlCSV_WRITE_PATHLast>", run.Settings())
        Return File.ReadAllLines(Path.Combine(run.WorkDir, "out.csv"), SJis)
    End Function

    <Fact>
    Public Sub F8WritesOneLinePerDepartment()
        Dim lines() As String = CsvRun("2026/12/31")
        Assert.Equal("ﾙｰﾃｨﾝｸﾞ別売上構成表(Ｂ)(SK2512B)", lines(0))
        ' 58 commas give 59 fields, as in the first department row below: the code, the name,
        ' eight groups of seven values laid out like the report's cells but without % or D, and an
        ' empty last field.
        Assert.Equal(58, lines(1).Split(","c).Length - 1)
        Assert.StartsWith(",,TTL ,TTL ,", lines(1))
        Assert.StartsWith("アイテム,アイテム名称,実売上(千),アイテム％,", lines(2))
        Dim rows = lines.Skip(3).ToArray()
        ' Only department lines follow the headings; unlike the report, no 小計 or 合計 line is
        ' written.
        Assert.Equal({"10", "20", "30", "95", "98"}, rows.Select(Function(l) l.Split(","c)(0)))
        Assert.Equal("10,婦人服,310,,49,23,2,540,54.0,200,65,63,28,2,450,69.8,60,19,71,25,,90,46.5,40,13,67,,2,0,,0,,,,,0,,0,,,,,0,,0,,,,,0,,10,3,100,30,4,0,,", rows(0))
    End Sub

    ''' <summary>Ticking store 2 limits the sales and the stock to that store; an earlier stock date gives the stock then.</summary>
    <Fact>
    Public Sub StoreSelectionAndStockDateChangeTheFetch()
        Dim store2 As String() = CsvRun("2026/12/31", 2).Skip(3).First().Split(","c)
        Assert.Equal({"10", "婦人服", "90"}, store2.Take(3))
        ' For store 2 alone, field 7 drops from 540 (all stores, above) to 200, and the sales in
        ' field 2 drop from 310 to 90.
        Assert.Equal("200", store2(7))
        Dim early As String() = CsvRun("2026/12/01").Skip(3).First().Split(","c)
        ' Only the stock date moves back, so fields 7 and 14 rise from 540 and 450 to 590 and 500.
        Assert.Equal("590", early(7))
        Assert.Equal("500", early(14))
    End Sub

    <Fact>
    Public Sub CancellingTheFileFormWritesNothing()
        Dim run As New ProgramRun()
        run.TickStores()
        run.Fetch(8)
        run.SaveAs(Nothing)
        run.Quit()
        run.Run()
        Assert.Contains("ＣＳＶ書出しを中止しました。", run.PanelMessages)
        Assert.Empty(Directory.GetFiles(run.WorkDir))
    End Sub

    <Fact>
    Public Sub APeriodWithoutDataShowsMessage15AndWritesNothing()
        Dim run As New ProgramRun()
        run.TickStores()
        ' No SaveAs step is queued, so the message box must come instead of a save form; otherwise
        ' Quit never finds the dialog on top and Run times out.
        run.Fetch(8, "2025/01/01", "2025/01/31", "2025/01/31")
        run.Quit()
        run.Run()
        Assert.Equal({"対象データがありません。"}, run.Messages)
        Assert.Empty(Directory.GetFiles(run.WorkDir))
    End Sub
End Class
