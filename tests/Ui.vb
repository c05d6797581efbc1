Imports System.Reflection
Imports System.Text

''' <summary>
''' Answers the modal dialogs that a click opens, as a person would: a file dialog gets the next
''' path typed into its file name box and its Open/Save button pressed (Cancel when none is left);
''' a message box is read and its Yes or OK button pressed (No or Cancel where asked). A path of
''' Nothing presses Open/Save on the name the dialog shows. Any other modal form is handed to the
''' given answer, run from the form's own message loop so that the dialogs it opens are answered too.
''' </summary>
Friend Class Ui
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly mPaths As New Queue(Of String)
    Private ReadOnly mDone As New HashSet(Of Form)
    Private ReadOnly mButton As String
    Private ReadOnly mOther As Action(Of Form)

    Private Sub New(ByVal paths As IEnumerable(Of String), ByVal button As String, ByVal other As Action(Of Form))
        For Each p In paths
            mPaths.Enqueue(p)
        Next
        mButton = button
        mOther = other
    End Sub

    ''' <summary>Runs the click, answering what it opens; returns the message boxes' texts.</summary>
    Public Shared Function Click(ByVal target As Control, ParamArray paths() As String) As List(Of String)
        Return Run(Sub() CType(target, Button).PerformClick(), paths, Nothing)
    End Function

    Public Shared Function Run(ByVal action As Action, ByVal paths As IEnumerable(Of String), ByVal button As String,
                               Optional ByVal other As Action(Of Form) = Nothing) As List(Of String)
        Dim ui As New Ui(paths, button, other)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub() ui.Answer()
        timer.Start()
        Try
            action()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
        Return ui.Messages
    End Function

    Private Sub Answer()
        For Each f In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Modal OrElse Not f.Visible OrElse mDone.Contains(f) Then Continue For
            Dim buttons = f.Controls.OfType(Of Button).ToList()
            If f.GetType().Name = "MessageBoxForm" Then
                mDone.Add(f)
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                Dim press = buttons.FirstOrDefault(Function(b) b.Text = mButton)
                If press Is Nothing Then press = buttons.FirstOrDefault(Function(b) b.Text = "Yes" OrElse b.Text = "OK")
                press.PerformClick()
            ElseIf f.GetType().Name = "DialogForm" Then
                mDone.Add(f)
                If mPaths.Count = 0 Then
                    buttons.First(Function(b) b.Text = "Cancel").PerformClick()
                Else
                    Dim name = f.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                    Dim typed = mPaths.Dequeue()
                    If typed IsNot Nothing Then name.Text = typed
                    buttons.First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
                End If
            ElseIf mOther IsNot Nothing Then
                mDone.Add(f)
                f.BeginInvoke(mOther, f)
            End If
        Next
    End Sub

    ''' <summary>A Shift_JIS CSV of the given lines, in a new folder.</summary>
    Public Shared Function WriteCsv(ByVal name As String, ByVal lines As IEnumerable(Of String)) As String
        Dim folder = Path.Combine(Path.GetTempPath(), "sekisan-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim file = Path.Combine(folder, name)
        IO.File.WriteAllLines(file, lines, Encoding.GetEncoding("shift_jis"))
        Return file
    End Function

    ''' <summary>
    ''' One valid 仕上 line (躯体仕上コード 2) of 53 fields; changes(i) replaces field i.
    ''' </summary>
    Public Shared Function Line(ByVal changes As Dictionary(Of Integer, String)) As String
        Dim f = {"M001", "1", "なし", "1", "A工区", "1", "Z1", "1", "本棟", "2", "1", "T1", "1", "1", "1F",
                 "2", "2020", "1", "G01", "m2", "床仕上", "", "事務室", "R01", "1", "1", "10", "1", "1", "00",
                 "", "", "", "タイル", "300角", "", "", "", "", "K01", "", "", "", "10", "1", "m2",
                 "", "", "1000", "", "", "", ""}
        If changes IsNot Nothing Then
            For Each kv In changes
                f(kv.Key) = kv.Value
            Next
        End If
        Return String.Join(",", f)
    End Function
End Class
