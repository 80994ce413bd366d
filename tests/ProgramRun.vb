Imports System.Threading
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program as a user does (mFrmSK2512B with the shipped settings and store in the program's
''' folder) on its own UI thread, and works through steps from a timer: each step waits until its
''' condition holds, then acts, as a user would on the open forms. Message boxes are read and closed.
''' </summary>
Public Class ProgramRun
    Public ReadOnly ProgramDir As String = Application.StartupPath
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly PanelMessages As New List(Of String)
    Public ReadOnly WorkDir As String = Path.Combine(Path.GetTempPath(), "SK2512B_test_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly mSteps As New Queue(Of KeyValuePair(Of Func(Of Boolean), Action))
    Private mError As Exception

    Public Shared ReadOnly DefinitionFile As String = Path.Combine(Application.StartupPath, "INI", "SK2512B_ﾙｰﾃｨﾝｸﾞ別売上構成表.xml")

    ''' <summary>Puts the shipped settings and store beside the program; the screen definition given (Shift_JIS), or none.</summary>
    Public Sub New(Optional ByVal definition As String = Nothing)
        Dim built As String = Path.GetDirectoryName(New Uri(GetType(ProgramRun).Assembly.CodeBase).LocalPath)
        For Each sub_ As String In {"INI", "data", "PRINT"}
            If Directory.Exists(Path.Combine(ProgramDir, sub_)) Then Directory.Delete(Path.Combine(ProgramDir, sub_), True)
        Next
        Directory.CreateDirectory(Path.Combine(ProgramDir, "INI"))
        Directory.CreateDirectory(Path.Combine(ProgramDir, "data"))
        File.Copy(Path.Combine(built, "INI", "初期設定.xml"), Path.Combine(ProgramDir, "INI", "初期設定.xml"))
        If definition IsNot Nothing Then File.WriteAllText(DefinitionFile, definition, Text.Encoding.GetEncoding("Shift_JIS"))
        File.Copy(Path.Combine(built, "data", "SK2512B_store.xml"), Path.Combine(ProgramDir, "data", "SK2512B_store.xml"))
        Directory.CreateDirectory(WorkDir)
    End Sub

    ''' <summary>Adds a step: when the condition holds, the action runs (once).</summary>
    Public Sub Await(ByVal condition As Func(Of Boolean), ByVal action As Action)
        mSteps.Enqueue(New KeyValuePair(Of Func(Of Boolean), Action)(condition, action))
    End Sub

    ''' <summary>Adds a step that waits for a visible form of type T (and no modal form over it).</summary>
    Public Sub OnForm(Of T As Form)(ByVal action As Action(Of T))
        Await(Function() Top() IsNot Nothing AndAlso TypeOf Top() Is T, Sub() action(CType(Top(), T)))
    End Sub

    ''' <summary>The form a user would be working in: the last visible open form.</summary>
    Public Shared Function Top() As Form
        Return Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso f.Enabled)
    End Function

    Public Shared Function Dialog() As Frmプリント範囲.mFrmプリント範囲
        Return Application.OpenForms.OfType(Of Frmプリント範囲.mFrmプリント範囲)().FirstOrDefault()
    End Function

    ''' <summary>Types into a box the way a user does: focus, text (no more than the box takes), then on to the next box.</summary>
    Public Shared Sub Type(ByVal box As TextBox, ByVal text As String, ByVal nextBox As Control)
        box.Focus()
        box.Text = Strings.Left(text, box.MaxLength)
        nextBox.Focus()
    End Sub

    ''' <summary>Presses a function key's button on the dialog's panel (n 13-24 are Shift+F1-F12).</summary>
    Public Shared Sub Press(ByVal n As Integer)
        Dialog().CntFP.btnKey(n).PerformClick()
    End Sub

    ''' <summary>Answers the free selection list that opens first (stores) by ticking the given codes.</summary>
    Public Sub TickStores(ParamArray codes() As Integer)
        OnForm(Of Frmプリント範囲.mFrm店舗選択)(
            Sub(f)
                For i As Integer = 0 To f.clbList.Items.Count - 1
                    f.clbList.SetItemChecked(i, codes.Contains(CInt(Split(CStr(f.clbList.Items(i)), " ")(0))))
                Next
                CType(f.AcceptButton, Button).PerformClick()
            End Sub)
    End Sub

    ''' <summary>Sets the sales period and the stock date on the dialog, then presses a key.</summary>
    Public Sub Fetch(ByVal key As Integer, Optional ByVal salesFrom As String = "2026/12/01", Optional ByVal salesTo As String = "2026/12/31", Optional ByVal stockDate As String = "2026/12/31")
        OnForm(Of Frmプリント範囲.mFrmプリント範囲)(
            Sub(d)
                If PanelMessages.Count = 0 Then
                    PanelMessages.Add("")
                    AddHandler d.CntFP.lblMsg.TextChanged, Sub() PanelMessages.Add(d.CntFP.lblMsg.Text)
                End If
                Type(d.txt年月日２From, salesFrom, d.txt年月日２To)
                Type(d.txt年月日２To, salesTo, d.txt日付From)
                Type(d.txt日付From, stockDate, d.txt年月日From)
                Press(key)
            End Sub)
    End Sub

    ''' <summary>Answers the save-file form with this run's folder and a file name (Nothing: cancel).</summary>
    Public Sub SaveAs(ByVal name As String)
        OnForm(Of clsCommDB.FrmFileSave)(
            Sub(f)
                f.txtPath.Text = WorkDir
                If name Is Nothing Then
                    f.btnCancel.PerformClick()
                Else
                    f.txtName.Text = name
                    f.btnOK.PerformClick()
                End If
            End Sub)
    End Sub

    ''' <summary>Closes the program with F1 on the dialog.</summary>
    Public Sub Quit()
        OnForm(Of Frmプリント範囲.mFrmプリント範囲)(Sub(d) Press(1))
    End Sub

    ''' <summary>The text of a message box the program showed.</summary>
    Private Shared Function MessageText(ByVal f As Form) As String
        For Each fi As FieldInfo In f.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic)
            If fi.FieldType Is GetType(String) AndAlso fi.Name.ToLower().Contains("text") Then Return CStr(fi.GetValue(f))
        Next
        Return f.Text
    End Function

    ''' <summary>
    ''' A timer that reads message boxes and works through the steps. A step's action may open a modal
    ''' form (a nested message loop in which a busy timer does not tick), so a fresh timer takes over
    ''' before each action.
    ''' </summary>
    Private Sub StartTimer()
        Dim tmr As New System.Windows.Forms.Timer With {.Interval = 150}
        AddHandler tmr.Tick,
            Sub()
                Try
                    Dim box As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name.Contains("MessageBox") AndAlso f.Visible)
                    If box IsNot Nothing Then
                        Messages.Add(MessageText(box))
                        tmr.Stop()
                        StartTimer()
                        box.Close()
                    ElseIf mSteps.Count > 0 AndAlso mSteps.Peek().Key.Invoke() Then
                        tmr.Stop()
                        StartTimer()
                        mSteps.Dequeue().Value.Invoke()
                    End If
                Catch ex As Exception
                    If mError Is Nothing Then mError = ex
                    For Each f As Form In Application.OpenForms.Cast(Of Form)().Reverse().ToList()
                        f.Enabled = True
                        f.Close()
                    Next
                End Try
            End Sub
        tmr.Start()
    End Sub

    ''' <summary>Runs the program until it ends (all steps done and the dialog closed).</summary>
    Public Sub Run(Optional ByVal seconds As Integer = 20)
        Dim th As New Thread(
            Sub()
                Try
                    ' A new program run: the module's globals start as they do in a new process.
                    GetType(SK2512B.mFrmSK2512B).Assembly.GetType("SK2512B.ModSK2512BA_Main").TypeInitializer.Invoke(Nothing, Nothing)
                    StartTimer()
                    Application.Run(New SK2512B.mFrmSK2512B())
                Catch ex As Exception
                    If mError Is Nothing Then mError = ex
                End Try
            End Sub)
        th.SetApartmentState(ApartmentState.STA)
        th.Start()
        If Not th.Join(seconds * 1000) Then
            th.Abort()
            Throw New TimeoutException("program did not end; open: " & String.Join(",", Application.OpenForms.Cast(Of Form)().Select(Function(f) f.GetType().Name & ":" & f.Visible)) & "; steps left: " & mSteps.Count & "; messages: " & String.Join(" / ", Messages))
        End If
        If mError IsNot Nothing Then Throw New Exception("program run failed", mError)
        Assert.True(mSteps.Count = 0, "steps left: " & mSteps.Count & "; messages: " & String.Join(" / ", Messages))
    End Sub

    ''' <summary>The program's settings file as it is now.</summary>
    Public Function Settings() As String
        Return File.ReadAllText(Path.Combine(ProgramDir, "INI", "初期設定.xml"))
    End Function
End Class
