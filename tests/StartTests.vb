''' <summary>
''' Starts the built program under mono in a fresh folder whose key file holds invalid text, then
''' polls visible windows via xdotool until a second one appears or the process ends. The program
''' must still be running then; Return is sent to the window with the largest id, and the process
''' must exit within twenty seconds, or the Finally block kills it.
''' </summary>
Public Class StartTests
    Private Shared Function Ablakok() As String()
        Dim p As Process = Process.Start(New ProcessStartInfo("xdotool", "search --onlyvisible --name navadohatosagiellenorzesiadatszo") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' The output is read in full before WaitForExit, so a full pipe cannot stall xdotool.
        Dim cKimenet As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return cKimenet.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    <Fact>
    Public Sub Hibas_kulcsot_elutasit_es_kilep()
        Dim cMappa As String = UjMappa()
        File.WriteAllText(Path.Combine(cMappa, "xls2hunav.key"), "nem kulcs")
        ' The program as built in src/, beside its configuration file.
        Dim cExe As String = Path.Combine(AppContext.BaseDirectory.Replace(Path.Combine("tests", "bin"), Path.Combine("src", "bin")), "navadohatosagiellenorzesiadatszo.exe")
        Dim p As Process = Process.Start(New ProcessStartInfo("mono", """" & cExe & """") With {.WorkingDirectory = cMappa, .UseShellExecute = False})
        Try
            ' The refusal opens a message window over the main one; closing it ends the program.
            Varakozik(Function() Ablakok().Length >= 2 Or p.HasExited)
            Assert.False(p.HasExited)
            Process.Start(New ProcessStartInfo("xdotool", "key --window " & Ablakok().Max(Function(c) CLng(c)) & " Return") With {.UseShellExecute = False}).WaitForExit()
            Assert.True(p.WaitForExit(20000))
        Finally
            If Not p.HasExited Then p.Kill()
        End Try
    End Sub
End Class
