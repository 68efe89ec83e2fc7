''' <summary>The log the vendor program stand-ins write each run into (stubs/VendorProgram).</summary>
Public Module VendorLog

    Public ReadOnly Program As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(VendorLog).Assembly.Location), "VendorProgram.exe")

    ''' <summary>Points the stand-ins at a new, empty log and returns its path.</summary>
    Public Function Start() As String
        Dim log As String = IO.Path.Combine(IO.Path.GetTempPath(), "pelnomex-vendor-test.log")
        IO.File.WriteAllText(log, "")
        Environment.SetEnvironmentVariable("PELNOMEX_VENDOR_LOG", log)
        Return log
    End Function

    ''' <summary>The runs the log holds once it mentions the expected program, a line each.</summary>
    Public Function Runs(ByVal log As String, ByVal expected As String) As String()
        Return WaitFor(log, expected).Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>
    ''' The log's text once it mentions the expected program, or after 20 s.
    ''' </summary>
    Public Function WaitFor(ByVal log As String, ByVal expected As String) As String
        Dim watch As Stopwatch = Stopwatch.StartNew()
        While Not IO.File.ReadAllText(log).Contains(expected) AndAlso watch.ElapsedMilliseconds < 20000
            Threading.Thread.Sleep(100)
        End While
        Return IO.File.ReadAllText(log)
    End Function

End Module
