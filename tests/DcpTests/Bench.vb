' Test helper: the program folder, the printer's scene file and a fresh printer for each test.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module Bench

    ''' <summary>The repository root, found upwards from the test's folder.</summary>
    Public Function RepoRoot() As String
        Dim d As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until IO.Directory.Exists(IO.Path.Combine(d, "001_TalroVo"))
            d = IO.Path.GetDirectoryName(d)
        Loop
        Return d
    End Function

    ''' <summary>
    ''' Lays the data files of one program ("001_TalroVo" or "002_SyvoRia") beside the test host, where
    ''' Application.StartupPath points, makes it the current folder, empties the scene and resets the printer.
    ''' </summary>
    Public Sub UseProgram(part As String)
        Dim here As String = Application.StartupPath
        For Each f In IO.Directory.GetFiles(IO.Path.Combine(RepoRoot(), part, "src", "data"))
            IO.File.Copy(f, IO.Path.Combine(here, IO.Path.GetFileName(f)), True)
        Next
        IO.Directory.SetCurrentDirectory(here)
        Environment.SetEnvironmentVariable("DCP_SCENE", IO.Path.Combine(IO.Path.GetTempPath(), "DcpScene-" & Process.GetCurrentProcess().Id & ".txt"))
        Scene()
        DcpPrinter.UsbDriver.Reset()
        Forget()
    End Sub

    ''' <summary>UseProgram("002_SyvoRia") with the scene given, on a printer that already has a serial, so the start asks nothing.</summary>
    Public Sub UseSyvoRiaWithSerial(ParamArray sceneLines As String())
        UseProgram("002_SyvoRia")
        Scene(sceneLines)
        Ask("pSSNISO 0002651")
    End Sub

    ''' <summary>On the UI thread: the answers queued, the program's window shown (its start runs), the test's work on it, the window closed.</summary>
    Public Sub InWindow(Of T As {Form, New})(work As Action(Of T), ParamArray answers As String())
        OnUi(Sub()
                 Answer(answers)
                 Using f As New T()
                     f.Show()
                     work(f)
                     If Not f.IsDisposed Then f.Close()
                 End Using
             End Sub)
    End Sub

    ''' <summary>Sets one value of the program's settings file (laid out by UseProgram).</summary>
    Public Sub Setting(name As String, value As String)
        Dim xml As String = IO.Path.Combine(Application.StartupPath, "TalroVoSettings.xml")
        IO.File.WriteAllText(xml, Text.RegularExpressions.Regex.Replace(IO.File.ReadAllText(xml), "<" & name & ">[^<]*<", "<" & name & ">" & value & "<"))
    End Sub

    ''' <summary>Writes the operator's side of the printer: key=value lines; none = a ready printer.</summary>
    Public Sub Scene(ParamArray lines As String())
        IO.File.WriteAllLines(Environment.GetEnvironmentVariable("DCP_SCENE"), lines)
    End Sub

    ''' <summary>A private field of a form.</summary>
    Public Function Field(o As Object, name As String) As Object
        Return o.GetType().GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Static).GetValue(o)
    End Function

    ''' <summary>A command straight to the printer on a link of its own (what the operator does there by hand); the reply without its terminator.</summary>
    Public Function Ask(command As String) As String
        Dim h As Integer = TalroVo.DCProutine.usb_open(), reply As String = "", sent, len As Integer
        Assert.True(TalroVo.DCProutine.SendCommand(h, command, reply, sent, len))
        TalroVo.DCProutine.usb_close(h)
        Return reply.Substring(0, len - 1)
    End Function

    ''' <summary>Keys typed into a box one by one: each goes through its KeyPress handlers and is added unless they handled it.</summary>
    Public Sub Type(box As Control, keys As String)
        For Each k As Char In keys
            Dim e As New KeyPressEventArgs(k)
            GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {e})
            If Not e.Handled Then box.Text &= k
        Next
    End Sub

    ''' <summary>A mouse click on a button: the focus moves to it, then it is clicked.</summary>
    Public Sub Press(b As Button)
        b.Select()
        b.PerformClick()
    End Sub

    ''' <summary>Raises a control's Click as a mouse click on it would (for controls without PerformClick).</summary>
    Public Sub ClickOn(c As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

End Module
