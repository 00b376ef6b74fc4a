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
    End Sub

    ''' <summary>Writes the operator's side of the printer: key=value lines; none = a ready printer.</summary>
    Public Sub Scene(ParamArray lines As String())
        IO.File.WriteAllLines(Environment.GetEnvironmentVariable("DCP_SCENE"), lines)
    End Sub

    ''' <summary>A private field of a form.</summary>
    Public Function Field(o As Object, name As String) As Object
        Return o.GetType().GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Static).GetValue(o)
    End Function

    ''' <summary>Raises a control's Click as a mouse click on it would (for controls without PerformClick).</summary>
    Public Sub ClickOn(c As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

End Module
