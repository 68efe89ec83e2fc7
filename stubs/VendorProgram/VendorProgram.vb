' Stand-in for the vendor's programs that the suite runs (setups, uninstallers, toolbars, finder
' service, database tool). Copies of it take their names. Each run appends its name and arguments
' to the log named by PELNOMEX_VENDOR_LOG (default pelnomex-vendor.log in the temp folder) and ends.
' The setups place copies of it where the installer looks for the programs they install.
Module VendorProgram

    Sub Main(ByVal args() As String)
        Dim log As String = Environment.GetEnvironmentVariable("PELNOMEX_VENDOR_LOG")
        If String.IsNullOrEmpty(log) Then log = IO.Path.Combine(IO.Path.GetTempPath(), "pelnomex-vendor.log")
        Dim name As String = IO.Path.GetFileName(Environment.GetCommandLineArgs()(0))
        IO.File.AppendAllText(log, (name & " " & String.Join(" ", args)).Trim() & Environment.NewLine)
        Dim finder As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\PelnoMex\Hotspot Finder"
        Select Case name.ToLowerInvariant()
            Case "hotspotfindersetup.exe"
                Place(finder, "jwFinderSvc.exe")
                Place(finder & "\cgi-bin", "jwEncryptDB.exe")
            Case "hotspothelpersetup.exe"
                Place(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\PelnoMex\Hotspot Helper", "PelnoMexHotspotHelper.exe")
        End Select
    End Sub

    Private Sub Place(ByVal folder As String, ByVal program As String)
        IO.Directory.CreateDirectory(folder)
        IO.File.Copy(Reflection.Assembly.GetExecutingAssembly().Location, folder & "\" & program, True)
    End Sub

End Module
