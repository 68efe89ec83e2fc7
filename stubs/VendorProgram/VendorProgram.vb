' Stand-in for the vendor's programs that the suite runs (setups, uninstallers, toolbars, finder
' service, database tool). Copies of it take their names. Each run appends its name and arguments
' to the log named by PELNOMEX_VENDOR_LOG (default pelnomex-vendor.log in the temp folder) and ends.
Module VendorProgram

    Sub Main(ByVal args() As String)
        Dim log As String = Environment.GetEnvironmentVariable("PELNOMEX_VENDOR_LOG")
        If String.IsNullOrEmpty(log) Then log = IO.Path.Combine(IO.Path.GetTempPath(), "pelnomex-vendor.log")
        Dim name As String = IO.Path.GetFileName(Environment.GetCommandLineArgs()(0))
        IO.File.AppendAllText(log, (name & " " & String.Join(" ", args)).Trim() & Environment.NewLine)
    End Sub

End Module
