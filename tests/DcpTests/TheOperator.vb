' Test helper: runs the programs' windows on one UI thread and answers their message boxes, input boxes
' and file dialogs as an operator would, acting at the printer upon its prompts.
Public Module TheOperator

    Private ReadOnly Work As New System.Collections.Concurrent.BlockingCollection(Of Action)
    Private UiThread As System.Threading.Thread
    Private ReadOnly Answers As New Queue(Of String)
    Private ReadOnly Steps As New Queue(Of KeyValuePair(Of String, String()))
    Private ReadOnly Entries As New Queue(Of String)
    Private ReadOnly Files As New Queue(Of String)
    ''' <summary>Texts of the message boxes shown since the last Reset, in order.</summary>
    Public ReadOnly Messages As New List(Of String)
    Private WithEvents Clicker As Timer

    ''' <summary>Runs work on the UI thread and waits for it; an exception there fails the test.</summary>
    Public Sub OnUi(work As Action)
        SyncLock TheOperator.Work
            If UiThread Is Nothing Then
                UiThread = New System.Threading.Thread(AddressOf Pump) With {.IsBackground = True}
                UiThread.SetApartmentState(System.Threading.ApartmentState.STA)
                UiThread.Start()
            End If
        End SyncLock
        Dim failure As Exception = Nothing
        Dim done As New System.Threading.ManualResetEventSlim()
        TheOperator.Work.Add(Sub()
                              Try
                                  work()
                              Catch ex As Exception
                                  failure = ex
                              End Try
                              done.Set()
                          End Sub)
        done.Wait()
        If failure IsNot Nothing Then Throw New Exception("UI work failed: " & failure.Message, failure)
    End Sub

    Private Sub Pump()
        Clicker = New Timer With {.Interval = 150}
        Clicker.Start()
        For Each item In Work.GetConsumingEnumerable()
            item()
        Next
    End Sub

    ''' <summary>Forgets the messages and queues the buttons to press, in order; with none left the default button is pressed.</summary>
    Public Sub Answer(ParamArray buttons As String())
        SyncLock Answers
            Answers.Clear()
            For Each b In buttons
                Answers.Enqueue(b)
            Next
            Messages.Clear()
        End SyncLock
    End Sub

    ''' <summary>The operator at the printer: when a message holding prompt shows, scene is written before it is answered (steps in order, each once; no scene: the prompt only has to come).</summary>
    Public Sub Upon(prompt As String, ParamArray scene As String())
        SyncLock Answers
            Steps.Enqueue(New KeyValuePair(Of String, String())(prompt, scene))
        End SyncLock
    End Sub

    ''' <summary>The prompts of the Upon steps that have not come yet.</summary>
    Public Function Pending() As String()
        SyncLock Answers
            Return Steps.Select(Function(s) s.Key).ToArray()
        End SyncLock
    End Function

    ''' <summary>Texts typed into the next InputBoxes, OK pressed; with none left, Cancel.</summary>
    Public Sub Typing(ParamArray entries As String())
        Enqueue(TheOperator.Entries, entries)
    End Sub

    ''' <summary>File names chosen in the next open-file dialogs; with none left, the dialog is cancelled.</summary>
    Public Sub Choose(ParamArray files As String())
        Enqueue(TheOperator.Files, files)
    End Sub

    Private Sub Enqueue(q As Queue(Of String), items As String())
        SyncLock Answers
            For Each i In items
                q.Enqueue(i)
            Next
        End SyncLock
    End Sub

    ''' <summary>Forgets the queued Upon steps, typed texts and chosen files.</summary>
    Friend Sub Forget()
        SyncLock Answers
            Steps.Clear()
            Entries.Clear()
            Files.Clear()
        End SyncLock
    End Sub

    Private Sub Clicker_Tick(sender As Object, e As EventArgs) Handles Clicker.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType() Is GetType(Form) AndAlso f.Controls.OfType(Of TextBox)().Any() Then
                ' Mono's InputBox: a plain form with a TextBox and OK/Cancel
                Dim entry As String = Nothing
                SyncLock Answers
                    If Entries.Count > 0 Then entry = Entries.Dequeue()
                End SyncLock
                If entry IsNot Nothing Then f.Controls.OfType(Of TextBox)().First().Text = entry
                f.Controls.OfType(Of Button)().First(Function(x) x.Text = If(entry Is Nothing, "Cancel", "OK")).PerformClick()
                Continue For
            End If
            If f.GetType().Name = "DialogForm" AndAlso TypeOf Field(f, "owner") Is OpenFileDialog Then
                ' Mono's file dialog: CommonDialog's DialogForm, whose owner is the OpenFileDialog
                Dim file As String = Nothing
                SyncLock Answers
                    If Files.Count > 0 Then file = Files.Dequeue()
                End SyncLock
                If file Is Nothing Then f.Close() : Continue For
                CType(DialogPart(Field(f, "owner"), "fileNameComboBox"), ComboBox).Text = file
                CType(DialogPart(Field(f, "owner"), "openSaveButton"), Button).PerformClick()
                Continue For
            End If
            If f.GetType().Name <> "MessageBoxForm" Then Continue For
            Dim text = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
            Dim wanted As String = Nothing, scene As String() = Nothing
            SyncLock Answers
                Messages.Add(CStr(text))
                If Answers.Count > 0 Then wanted = Answers.Dequeue()
                If Steps.Count > 0 AndAlso CStr(text).Contains(Steps.Peek().Key) Then scene = Steps.Dequeue().Value
            End SyncLock
            If scene IsNot Nothing AndAlso scene.Length > 0 Then Bench.Scene(scene) ' before the box is answered
            Dim buttons = f.Controls.OfType(Of Button)().ToList()
            Dim b = If(wanted Is Nothing, buttons.First(), buttons.FirstOrDefault(Function(x) x.Text.Replace("&", "") = wanted))
            If b Is Nothing Then f.Close() Else b.PerformClick()
        Next
    End Sub

    Private Function DialogPart(fd As Object, name As String) As Object
        Return GetType(FileDialog).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(fd)
    End Function

    ''' <summary>True when a message shown since the last Answer contains text.</summary>
    Public Function Said(text As String) As Boolean
        SyncLock Answers
            Return Messages.Any(Function(m) m.Contains(text))
        End SyncLock
    End Function

End Module
