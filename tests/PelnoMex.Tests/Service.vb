Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Xml.Linq

''' <summary>
''' Service1 as the service host drives it: OnStart, OnStop and OnShutdown are protected, so this
''' subclass calls them; the timers and their handlers are reached by reflection.
''' </summary>
Public Class Service
    Inherits SynoVik.Service1

    Public Const Folder As String = "/PelnoMex"
    Public Const InfoFile As String = Folder & "/PelnoZaInfo.js"
    Public Shared ReadOnly SampleRepository As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(Service).Assembly.Location), "wmi-repository.xml")

    Public Sub Start()
        OnStart(New String() {})
    End Sub

    Public Overloads Sub [Stop]()
        OnStop()
    End Sub

    Public Sub Shutdown()
        OnShutdown()
    End Sub

    Public Function Timer(ByVal name As String) As Timers.Timer
        Return CType(GetType(SynoVik.Service1).GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Me), Timers.Timer)
    End Function

    ''' <summary>Raises Timer1's Elapsed handler once, as the timer does every 8 s.</summary>
    Public Sub Tick()
        GetType(SynoVik.Service1).GetMethod("Timer1_Elapsed", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Me, New Object() {Nothing, Nothing})
    End Sub

    ''' <summary>The 26 slots of PelnoZaInfo.js, in order.</summary>
    Public Shared Function Slots() As String()
        Dim text As String = IO.File.ReadAllText(InfoFile)
        Dim found As MatchCollection = Regex.Matches(text, "WiFiInfoArray\[(\d+)\] = '(.*?)';\r")
        Assert.Equal(26, found.Count)
        Return found.Cast(Of Match)().Select(Function(m) m.Groups(2).Value).ToArray()
    End Function

    ''' <summary>
    ''' Points the WMI stand-in at a copy of the sample repository, after edit has changed the
    ''' copy, and clears what earlier runs left in the PelnoMex folder.
    ''' </summary>
    Public Shared Sub Prepare(Optional ByVal edit As Action(Of XDocument) = Nothing)
        Dim repository As XDocument = XDocument.Load(SampleRepository)
        If edit IsNot Nothing Then edit(repository)
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "pelnomex-wmi-test.xml")
        repository.Save(path)
        Environment.SetEnvironmentVariable("PELNOMEX_WMI_REPOSITORY", path)
        Environment.SetEnvironmentVariable("PELNOMEX_OFFLINE", Nothing)
        Environment.SetEnvironmentVariable("PELNOMEX_IDLE_MS", Nothing)
        If IO.Directory.Exists(Folder) Then IO.Directory.Delete(Folder, True)
    End Sub

    ''' <summary>Sets a property of every instance of a WMI class in the repository.</summary>
    Public Shared Sub SetValue(ByVal repository As XDocument, ByVal className As String, ByVal propertyName As String, ByVal value As String)
        For Each p As XElement In repository.Descendants("instance").Where(Function(i) CStr(i.Attribute("class")) = className).Descendants("property").Where(Function(e) CStr(e.Attribute("name")) = propertyName)
            p.Value = value
        Next
    End Sub

    ''' <summary>Sets the items of an array property of every instance of a WMI class.</summary>
    Public Shared Sub SetItems(ByVal repository As XDocument, ByVal className As String, ByVal propertyName As String, ByVal ParamArray values() As Object)
        For Each p As XElement In repository.Descendants("instance").Where(Function(i) CStr(i.Attribute("class")) = className).Elements("property").Where(Function(e) CStr(e.Attribute("name")) = propertyName)
            p.ReplaceNodes(values.Select(Function(v) New XElement("item", v)))
        Next
    End Sub

    ''' <summary>Runs a copy of a harmless program under a browser's process name until disposed.</summary>
    Public Shared Function Browser(ByVal name As String) As IDisposable
        Dim program As String = IO.Path.Combine(IO.Path.GetTempPath(), name)
        IO.File.Copy("/bin/sleep", program, True)
        Return New Running(Process.Start(program, "60"))
    End Function

    Private Class Running
        Implements IDisposable
        Private ReadOnly started As Process
        Public Sub New(ByVal started As Process)
            Me.started = started
            Threading.Thread.Sleep(200)
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            started.Kill()
            started.WaitForExit()
        End Sub
    End Class

End Class
