''' <summary>
''' Test helper: a new working folder holding the product's data files under their BASE_FOLDER
''' names, as a program started there finds them, and the start of this test program there as a
''' child process (its Driver plays the user and prints what the user saw).
''' </summary>
Public Class WorkingFolder
    Public Shared ReadOnly Bin As String = Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location)
    ' The trial file lies beside the program's folder: Application.StartupPath & "\sttpdmd.dat".
    Public Shared ReadOnly TrialFile As String = Bin & "\sttpdmd.dat"
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "melsanor-" & Guid.NewGuid().ToString("n"))

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(Folder, "home"))
        For Each name As String In {"setting.xml", "langfile0409.resx", "lic0409.resx"}
            File.Copy(Path.Combine(Bin, name), Product(name))
        Next
        File.Delete(TrialFile)
        File.Delete(Bin & "\sttpdmdc.dat")
    End Sub

    Public Function Product(ByVal name As String) As String
        Return Path.Combine(Folder, "c:\melsanor_mi\my.invisible\" & name)
    End Function

    Public Function NewFile(ByVal name As String, ByVal text As String) As String
        Dim file As String = Path.Combine(Folder, name)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.WriteAllText(file, text)
        Return file
    End Function

    ''' <summary>
    ''' Starts this test program with the items to hide, each followed by a tab as the right-click
    ''' menu gives them, its home, temporary and application-data folders in the working folder.
    ''' Variables are "name=value".
    ''' </summary>
    Public Function Start(ByVal items() As String, ByVal ParamArray variables() As String) As String
        Dim program As String = Reflection.Assembly.GetExecutingAssembly().Location
        Dim info As New ProcessStartInfo("mono", """" & program & """ """ & String.Concat(items.Select(Function(item) item & vbTab)) & """")
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.WorkingDirectory = Folder
        info.EnvironmentVariables("HOME") = Path.Combine(Folder, "home")
        info.EnvironmentVariables("TMPDIR") = Folder
        info.EnvironmentVariables("XDG_CONFIG_HOME") = Folder
        For Each variable As String In variables
            info.EnvironmentVariables(variable.Split("="c)(0)) = variable.Substring(variable.IndexOf("="c) + 1)
        Next
        Using started As Process = Process.Start(info)
            Dim output As String = started.StandardOutput.ReadToEnd()
            started.WaitForExit()
            Return output
        End Using
    End Function

    Public Function HiddenItems() As String
        Return File.ReadAllText(Path.Combine(Folder, "HMFAx.lst"))
    End Function
End Class
