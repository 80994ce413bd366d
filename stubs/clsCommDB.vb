' Stand-in for the company's shared DB library clsCommDB and for its Oracle server: the settings file,
' the connection, the clock, the message table, the save-file form and line-by-line CSV writing.
' The Oracle server is replaced by one DataSet XML file that the connect string's Data Source names.
Imports System.Data.OracleClient
Imports System.Xml.Serialization

Namespace clsCommDB

    ''' <summary>初期設定ファイルの各項目（すべて文字列）</summary>
    Public Class Xml初期設定
        Public Xml会社 As String = "1"
        Public Xml店舗 As String = "0"
        Public Xml名称 As String = ""
        Public Xml端末 As String = "0"
        Public Xml端末名称 As String = ""
        Public Xml担当者 As String = "0"
        Public Xml複数起動 As String = "0"
        Public Xmlオラクル As String = ""
        Public XmlCSV_READ_PATH As String = ""
        Public XmlCSV_READ_PATHLast As String = ""
        Public XmlCSV_READ_Last As String = "0"
        Public XmlCSV_WRITE_PATH As String = ""
        Public XmlCSV_WRITE_PATHLast As String = ""
        Public XmlCSV_WRITE_Last As String = "0"
        Public XmlEXCEL_PATH As String = ""
        Public XmlPDF_PATH As String = ""
        Public XmlLOG_PATH As String = ""
        Public XmlLOG As String = ""
        Public Xml端末Level As String = "0"
        Public Xml担当Level As String = "0"
        Public XmlメンテMode As String = "0"
        Public Xml実行チェック As String = "False"
        Public XmlSuperPassWord As String = "0"
        Public XmlPrintNo As String = "0"
        Public Xml検索 As String = "0"
        Public Xml処理店舗 As String = "99999"
        Public Xmlプリンター As String = ""
        Public Xml週開始曜日 As String = "0"
        Public Xml下代表示 As String = "0"
    End Class

    ''' <summary>オラクルの代わりのデータストア（DataSet XML）。接続文字列の Data Source がファイル名。</summary>
    Public Module modStore
        Private mdicStore As New Dictionary(Of String, DataSet)(StringComparer.OrdinalIgnoreCase)

        Public Function FncStorePath(ByVal cnn As OracleConnection) As String
            Dim strPath As String = cnn.DataSource
            If Not Path.IsPathRooted(strPath) Then strPath = Path.Combine(Application.StartupPath, strPath)
            Return strPath
        End Function

        ''' <summary>接続先のストアを返す。読めない時は Nothing。</summary>
        Public Function FncStore(ByVal cnn As OracleConnection) As DataSet
            If cnn Is Nothing Then Return Nothing
            Dim strPath As String = FncStorePath(cnn)
            If mdicStore.ContainsKey(strPath) Then Return mdicStore(strPath)
            If Not File.Exists(strPath) Then Return Nothing
            Dim ds As New DataSet
            Try
                ds.ReadXml(strPath)
            Catch ex As Exception
                Return Nothing
            End Try
            mdicStore(strPath) = ds
            Return ds
        End Function

        ''' <summary>コード・名称の一覧（マスタ表の1列目がコード、2列目が名称）</summary>
        Public Function FncMaster(ByVal cnn As OracleConnection, ByVal strTable As String) As DataTable
            Dim ds As DataSet = FncStore(cnn)
            If ds Is Nothing OrElse Not ds.Tables.Contains(strTable) Then Return New DataTable
            Dim dv As New DataView(ds.Tables(strTable))
            dv.Sort = ds.Tables(strTable).Columns(0).ColumnName
            Return dv.ToTable
        End Function
    End Module

    Public Class clsCommDB
        Private Const mstrIniFile As String = "\INI\初期設定.xml"

        Public mstrPATH As String = ""
        Public Xml初期設定 As New Xml初期設定
        Public mcnnMate As OracleConnection

        Public mintSYSDATE As Integer
        Public mintSYSDATE_Time As Integer
        Public mstrMsg_1 As String = ""
        Public mintPrintSEQ_999 As Integer

        Public mstrCSV_Write_Title As String = ""
        Public mstrCSV_Write_Path As String = ""
        Public mstrCSV_Write_Name As String = ""
        Public mstrCSV_Write_Filter As String = ""
        Public mstrCSV_Write_Filter_Chk As String = ""
        Public mstrCSV_Write_File_Name As String = ""
        Public mintCSV_Write_Status As Integer

        Private mserializer As New XmlSerializer(GetType(Xml初期設定))

        ''' <summary>初期設定ファイルを読む。無い・読めない時は False。</summary>
        Public Function pfc共通開始(ByVal objForm As Object) As Boolean
            Dim strFile As String = mstrPATH & mstrIniFile
            If Not File.Exists(strFile) Then Return False
            Try
                Using sr As New StreamReader(strFile)
                    Xml初期設定 = CType(mserializer.Deserialize(sr), Xml初期設定)
                End Using
            Catch ex As Exception
                Return False
            End Try
            Return True
        End Function

        ''' <summary>初期設定ファイルへ書き戻す。</summary>
        Public Sub psb共通終了()
            Using sw As New StreamWriter(mstrPATH & mstrIniFile, False)
                mserializer.Serialize(sw, Xml初期設定)
            End Using
        End Sub

        ''' <summary>接続を作り、ストアを読む。ストアが無い時は False。</summary>
        Public Function pfcDBOpen() As Boolean
            mcnnMate = New OracleConnection(Xml初期設定.Xmlオラクル)
            Return modStore.FncStore(mcnnMate) IsNot Nothing
        End Function

        Public Sub pfcGetSysdate()
            mintSYSDATE = CInt(Format(Now, "yyyyMMdd"))
            mintSYSDATE_Time = CInt(Format(Now, "HHmmss"))
        End Sub

        ''' <summary>メッセージ番号 intFrom のメッセージを mstrMsg_1 へ。無い時は False。</summary>
        Public Function FncGET_MSG(ByVal intFrom As Integer, ByVal intTo As Integer) As Boolean
            Dim ds As DataSet = modStore.FncStore(mcnnMate)
            If ds Is Nothing OrElse Not ds.Tables.Contains("MSG") Then Return False
            For Each row As DataRow In ds.Tables("MSG").Rows
                If CInt(row("MSG_NO")) = intFrom Then
                    mstrMsg_1 = CStr(row("MSG_TEXT"))
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>保存先を尋ねる。0:書込可 1:キャンセル 2:書込不可 3:ファイル名無し</summary>
        Public Sub pfcCSV_Write_Main()
            Dim frm As New FrmFileSave
            frm.Text = mstrCSV_Write_Title
            frm.txtPath.Text = mstrCSV_Write_Path
            frm.txtName.Text = mstrCSV_Write_Name
            mstrCSV_Write_File_Name = ""
            If frm.ShowDialog() <> DialogResult.OK Then
                mintCSV_Write_Status = 1
                Return
            End If
            Dim strName As String = frm.txtName.Text.Trim
            If strName = "" Then
                mintCSV_Write_Status = 3
                Return
            End If
            If Not strName.ToUpper.EndsWith(mstrCSV_Write_Filter_Chk.ToUpper) Then strName &= mstrCSV_Write_Filter_Chk
            mstrCSV_Write_Path = frm.txtPath.Text.Trim
            Dim strDir As String = Path.Combine(mstrPATH, mstrCSV_Write_Path)
            mstrCSV_Write_File_Name = Path.Combine(strDir, strName)
            If Directory.Exists(strDir) Then
                mintCSV_Write_Status = 0
            Else
                mintCSV_Write_Status = 2
            End If
        End Sub

        ''' <summary>1行を Shift_JIS で書く。blnAppend=False で新しいファイル。</summary>
        Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strData As String) As Boolean
            Try
                Using sw As New StreamWriter(mstrCSV_Write_File_Name, blnAppend, System.Text.Encoding.GetEncoding("Shift_JIS"))
                    sw.NewLine = vbCrLf
                    sw.WriteLine(strData.TrimEnd(ControlChars.Cr, ControlChars.Lf))
                End Using
            Catch ex As Exception
                Return False
            End Try
            Return True
        End Function
    End Class

    ''' <summary>保存先（フォルダとファイル名）を尋ねる画面</summary>
    Public Class FrmFileSave
        Inherits Form
        Public txtPath As New TextBox
        Public txtName As New TextBox
        Public btnOK As New Button
        Public btnCancel As New Button

        Public Sub New()
            Me.ClientSize = New Size(520, 130)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.StartPosition = FormStartPosition.CenterScreen
            Dim lblPath As New Label With {.Text = "フォルダ", .Location = New Point(10, 15), .AutoSize = True}
            Dim lblName As New Label With {.Text = "ファイル名", .Location = New Point(10, 50), .AutoSize = True}
            txtPath.SetBounds(90, 12, 415, 24)
            txtName.SetBounds(90, 47, 415, 24)
            btnOK.Text = "OK" : btnOK.SetBounds(330, 90, 80, 28) : btnOK.DialogResult = DialogResult.OK
            btnCancel.Text = "キャンセル" : btnCancel.SetBounds(425, 90, 80, 28) : btnCancel.DialogResult = DialogResult.Cancel
            Me.Controls.AddRange(New Control() {lblPath, txtPath, lblName, txtName, btnOK, btnCancel})
            Me.AcceptButton = btnOK
            Me.CancelButton = btnCancel
        End Sub
    End Class

End Namespace
