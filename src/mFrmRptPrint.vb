''' <summary>
''' 帳票の出力画面。RptSK2512B_Out を gdtbMain から作り、gintPrintType により
''' 1:画面表示（F1 終了まで） 2:プリンター印刷 3:ＰＤＦ書出し（gobjCommDB.mstrCSV_Write_File_Name）を行う。
''' </summary>
Public Class mFrmRptPrint
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Load also stores this panel in gcntFP, so code outside the form reaches the same instance.
    ''' </summary>
    Friend WithEvents CntFP As cntFkeyPanel86.cntFkeyPanel86
    Friend WithEvents arvMain As DataDynamics.ActiveReports.Viewer.Viewer
    Public mrptSK2512B As RptSK2512B_Out

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.CntFP = New cntFkeyPanel86.cntFkeyPanel86
        Me.arvMain = New DataDynamics.ActiveReports.Viewer.Viewer
        Me.SuspendLayout()
        Me.CntFP.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.arvMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ClientSize = New System.Drawing.Size(1000, 700)
        Me.Controls.Add(Me.arvMain)
        Me.Controls.Add(Me.CntFP)
        Me.KeyPreview = True
        Me.Name = "mFrmRptPrint"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = gstrPGMID & " " & gHeaderTitle.Trim
        Me.ResumeLayout(False)
    End Sub

    Private Sub mFrmRptPrint_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'ファンクションパネル（帳票のプログレスバーにも使う）
        gcntFP = CntFP
        With CntFP
            .mcntFP_Init()
            .mcntFPintF_FUNC(1) = True
            .mcntFPstrL_NAME(1) = "F1"
            .mcntFPstrB_NAME(1) = "終了"
            .mcntFPcolBColor(1) = Color.LightCoral
            .mcntFPcolFColor(1) = Color.Black
            .cntsubFP_Disp(1)
        End With

        ' The report must be Run before its Document is shown, printed or exported, since every
        ' case below reads the Document built here.
        mrptSK2512B = New RptSK2512B_Out
        mrptSK2512B.Run()

        ' A type other than 1, 2 or 3 produces no output, yet Shown still sets DialogResult
        ' because the type is not 1.
        Select Case gintPrintType
            Case 1  '画面
                arvMain.Document = mrptSK2512B.Document
            Case 2  'プリンター（画面定義のプリンター、無ければ初期設定のプリンター）
                ' A printer name that is empty or only spaces falls back to gstrIniプリンター.
                If Len(gstrPrinterNm.Trim) > 0 Then
                    mrptSK2512B.Document.Printer.PrinterName = gstrPrinterNm
                Else
                    mrptSK2512B.Document.Printer.PrinterName = gstrIniプリンター
                End If
                mrptSK2512B.Document.Print(False, False)
            Case 3  'ＰＤＦ
                Dim pdfExport As New DataDynamics.ActiveReports.Export.Pdf.PdfExport
                pdfExport.Export(mrptSK2512B.Document, gobjCommDB.mstrCSV_Write_File_Name)
        End Select
    End Sub

    Private Sub mFrmRptPrint_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' 印刷・ＰＤＦは出力し終えているので閉じる
        If gintPrintType <> 1 Then Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub mFrmRptPrint_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 Then
            ' Keys.F1 is 112, so subtracting 111 maps F1 to 1 and F12 to 12. Key 1 then reaches
            ' the handler below, which closes the form.
            CntFP.cntFkey_Down_Chk(e.KeyCode - 111)
        End If
    End Sub

    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        If e = 1 Then Me.Close()
    End Sub

End Class
