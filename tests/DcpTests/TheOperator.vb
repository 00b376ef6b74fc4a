' Test helper: runs the programs' windows on one UI thread and answers their message boxes as an operator would.
Public Module TheOperator

    Private ReadOnly Work As New System.Collections.Concurrent.BlockingCollection(Of Action)
    Private UiThread As System.Threading.Thread
    Private ReadOnly Answers As New Queue(Of String)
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

    Private Sub Clicker_Tick(sender As Object, e As EventArgs) Handles Clicker.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType().Name <> "MessageBoxForm" Then Continue For
            Dim text = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
            Dim wanted As String = Nothing
            SyncLock Answers
                Messages.Add(CStr(text))
                If Answers.Count > 0 Then wanted = Answers.Dequeue()
            End SyncLock
            Dim buttons = f.Controls.OfType(Of Button)().ToList()
            Dim b = If(wanted Is Nothing, buttons.First(), buttons.FirstOrDefault(Function(x) x.Text.Replace("&", "") = wanted))
            If b Is Nothing Then f.Close() Else b.PerformClick()
        Next
    End Sub

    ''' <summary>True when a message shown since the last Answer contains text.</summary>
    Public Function Said(text As String) As Boolean
        SyncLock Answers
            Return Messages.Any(Function(m) m.Contains(text))
        End SyncLock
    End Function

End Module
