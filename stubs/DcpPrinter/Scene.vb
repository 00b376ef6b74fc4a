' Stand-in (not the real product): the operator's side of the simulated DCP printer. It reads the
' scene file (key=value lines, "#" comments; path = env var DCP_SCENE, else DcpScene.txt in the
' current folder) again on every command, so a person can edit it while a prompt waits. A missing
' file or key gives the default: a ready printer. The keys are listed in the sample DcpScene.txt.
' Card stocks (FeederCards, ManualFeederCard, BackCard) are counts: every card the printer takes
' counts down, until the file is saved again (the operator put cards in again).
Friend Class Scene

    Private Values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Private LastText As String = Nothing
    Private LastStamp As Date
    Private Taken As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)

    Friend Shared Function FilePath() As String
        Dim p As String = Environment.GetEnvironmentVariable("DCP_SCENE")
        If String.IsNullOrEmpty(p) Then p = Path.Combine(Directory.GetCurrentDirectory(), "DcpScene.txt")
        Return p
    End Function

    Friend Sub Load()
        Dim text As String = "", stamp As Date
        Try
            If File.Exists(FilePath()) Then text = File.ReadAllText(FilePath()) : stamp = File.GetLastWriteTimeUtc(FilePath())
        Catch ex As IOException
            Exit Sub ' being saved right now: keep the last values
        End Try
        If text = LastText AndAlso stamp = LastStamp Then Exit Sub
        LastText = text
        LastStamp = stamp
        Taken.Clear()
        Values.Clear()
        For Each line As String In text.Split({ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
            Dim eq As Integer = line.IndexOf("="c)
            If line.TrimStart().StartsWith("#") OrElse eq < 1 Then Continue For
            Values(line.Substring(0, eq).Trim()) = line.Substring(eq + 1).Trim()
        Next
    End Sub

    Friend Function Str(key As String, def As String) As String
        Dim v As String = Nothing
        Return If(Values.TryGetValue(key, v), v, def)
    End Function

    Friend Function Int(key As String, def As Integer) As Integer
        Dim v As Integer
        Return If(Integer.TryParse(Str(key, ""), v), v, def)
    End Function

    ' Cards of a stock still there.
    Friend Function Left(key As String, def As Integer) As Integer
        Dim t As Integer = 0
        Taken.TryGetValue(key, t)
        Return Math.Max(0, Int(key, def) - t)
    End Function

    Friend Sub Take(key As String)
        Dim t As Integer = 0
        Taken.TryGetValue(key, t)
        Taken(key) = t + 1
    End Sub

    Friend ReadOnly Property PowerOn As Boolean
        Get
            Return Int("Power", 1) <> 0
        End Get
    End Property

    Friend ReadOnly Property CoverOpen As Boolean
        Get
            Return Str("Cover", "closed").Equals("open", StringComparison.OrdinalIgnoreCase)
        End Get
    End Property

    ' The panels of the fitted ribbon ("YMCKO"), or "" when none is fitted.
    Friend ReadOnly Property RibbonPanels As String
        Get
            Dim r As String = Str("Ribbon", "YMCKO").ToUpperInvariant()
            Return If(r = "NONE", "", r)
        End Get
    End Property

End Class
