' Stand-in for WMI (System.Management), which Mono does not implement: only the members the
' PelnoMex service calls. It answers "SELECT * FROM <class> [WHERE a = b AND ...]" from a repository
' file (XML) that describes the machine's adapters. Its path is the setting PELNOMEX_WMI_REPOSITORY;
' without it, wmi-repository.xml beside this assembly is read.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports System.Xml.Linq

Namespace System.Management

    Public Enum ImpersonationLevel
        [Default] = 0
        Anonymous = 1
        Identify = 2
        Impersonate = 3
        [Delegate] = 4
    End Enum

    Public Class ConnectionOptions
        ''' <summary>
        ''' Nothing in this stub reads Impersonation, so setting it has no effect, unlike WMI, where
        ''' it sets the impersonation level of the connection.
        ''' </summary>
        Public Property Impersonation As ImpersonationLevel
    End Class

    Public Class ManagementScope
        ''' <summary>
        ''' Path is a plain string here, not a ManagementPath as in System.Management.
        ''' </summary>
        Public ReadOnly Property Path As String
        Public ReadOnly Property Options As New ConnectionOptions

        Public Sub New(ByVal path As String)
            Me.Path = path
        End Sub

        ''' <summary>The namespace the path names, without a leading \\server part.</summary>
        Friend ReadOnly Property NamespacePath As String
            Get
                Dim p As String = Path.Replace("/", "\")
                If p.StartsWith("\\") Then p = p.Substring(p.IndexOf("\"c, 2) + 1)
                Return p
            End Get
        End Property
    End Class

    Public Class ObjectQuery
        Public ReadOnly Property QueryString As String

        Public Sub New(ByVal query As String)
            QueryString = query
        End Sub
    End Class

    Public Class ManagementBaseObject
        Private ReadOnly properties As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(ByVal element As XElement)
            For Each p As XElement In element.Elements("property")
                properties(CStr(p.Attribute("name"))) = Repository.ValueOf(p)
            Next
        End Sub

        ''' <summary>A property's value, with WMI's own type; an unknown name throws.</summary>
        Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
            Get
                ' An unknown name throws KeyNotFoundException from the dictionary here, unlike
                ' System.Management, which throws a ManagementException.
                Return properties(propertyName)
            End Get
        End Property

        Friend Function TryGet(ByVal propertyName As String, ByRef value As Object) As Boolean
            Return properties.TryGetValue(propertyName, value)
        End Function
    End Class

    Public Class ManagementObject
        Inherits ManagementBaseObject

        Friend Sub New(ByVal element As XElement)
            MyBase.New(element)
        End Sub
    End Class

    Public Class ManagementObjectCollection
        Implements IEnumerable(Of ManagementObject)

        Private ReadOnly items As List(Of ManagementObject)

        Friend Sub New(ByVal items As List(Of ManagementObject))
            Me.items = items
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of ManagementObject) Implements IEnumerable(Of ManagementObject).GetEnumerator
            Return items.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return items.GetEnumerator()
        End Function
    End Class

    Public Class ManagementObjectSearcher
        Private ReadOnly scope As ManagementScope
        Private ReadOnly query As ObjectQuery

        ''' <summary>A scope of Nothing means root\cimv2, as on Windows.</summary>
        Public Sub New(ByVal scope As ManagementScope, ByVal query As ObjectQuery)
            Me.scope = If(scope, New ManagementScope("root\cimv2"))
            Me.query = query
        End Sub

        Public Sub New(ByVal scope As String, ByVal queryString As String)
            Me.New(New ManagementScope(scope), New ObjectQuery(queryString))
        End Sub

        Public Function [Get]() As ManagementObjectCollection
            ' The repository file is loaded again on each Get. A namespace that no namespace
            ' element names yields an empty collection here rather than the error that WMI raises
            ' for a missing namespace.
            Return Repository.Run(scope.NamespacePath, query.QueryString)
        End Function
    End Class

    ''' <summary>Reads the repository file and runs WQL queries on it.</summary>
    Friend Module Repository

        Friend Function Run(ByVal namespacePath As String, ByVal wql As String) As ManagementObjectCollection
            Dim className As String = Nothing
            Dim conditions As List(Of KeyValuePair(Of String, String)) = Parse(wql, className)
            Dim path As String = Environment.GetEnvironmentVariable("PELNOMEX_WMI_REPOSITORY")
            If String.IsNullOrEmpty(path) Then
                path = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(Repository).Assembly.Location), "wmi-repository.xml")
            End If
            Dim found As New List(Of ManagementObject)
            For Each ns As XElement In XDocument.Load(path).Root.Elements("namespace")
                If Not String.Equals(CStr(ns.Attribute("name")), namespacePath, StringComparison.OrdinalIgnoreCase) Then Continue For
                For Each element As XElement In ns.Elements("instance")
                    If Not String.Equals(CStr(element.Attribute("class")), className, StringComparison.OrdinalIgnoreCase) Then Continue For
                    Dim candidate As New ManagementObject(element)
                    If conditions.TrueForAll(Function(c) Matches(candidate, c.Key, c.Value)) Then found.Add(candidate)
                Next
            Next
            Return New ManagementObjectCollection(found)
        End Function

        ''' <summary>
        ''' Splits "SELECT * FROM class [WHERE name = literal [AND ...]]" into the class and the
        ''' conditions. String literals are quoted with ' or " and escape with a backslash.
        ''' </summary>
        Friend Function Parse(ByVal wql As String, ByRef className As String) As List(Of KeyValuePair(Of String, String))
            ' Only SELECT * with equality conditions joined by AND is accepted. A property list,
            ' OR, LIKE or another operator throws ArgumentException here, where WMI accepts them.
            Dim head As Match = Regex.Match(wql, "^\s*SELECT\s+\*\s+FROM\s+(\w+)\s*(?:WHERE\s+(.*))?$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Not head.Success Then Throw New ArgumentException("Invalid query: " & wql)
            className = head.Groups(1).Value
            Dim conditions As New List(Of KeyValuePair(Of String, String))
            Dim rest As String = head.Groups(2).Value.Trim()
            While rest <> ""
                Dim condition As Match = Regex.Match(rest, "^(\w+)\s*=\s*(?:(['""])((?:\\.|(?!\2).)*)\2|(\w+))\s*(?:AND\s+|$)", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                If Not condition.Success Then Throw New ArgumentException("Invalid query: " & wql)
                Dim literal As String = condition.Groups(4).Value
                If condition.Groups(2).Success Then literal = "'" & Regex.Replace(condition.Groups(3).Value, "\\(.)", "$1")
                conditions.Add(New KeyValuePair(Of String, String)(condition.Groups(1).Value, literal))
                rest = rest.Substring(condition.Length)
            End While
            Return conditions
        End Function

        Private Function Matches(ByVal candidate As ManagementBaseObject, ByVal name As String, ByVal literal As String) As Boolean
            Dim value As Object = Nothing
            If Not candidate.TryGet(name, value) OrElse value Is Nothing Then Return False
            If literal.StartsWith("'") Then Return String.Equals(CStr(value), literal.Substring(1), StringComparison.OrdinalIgnoreCase)
            Return String.Equals(Convert.ToString(value, CultureInfo.InvariantCulture), literal, StringComparison.OrdinalIgnoreCase)
        End Function

        Private ReadOnly Types As New Dictionary(Of String, Type) From {
            {"string", GetType(String)}, {"datetime", GetType(String)}, {"boolean", GetType(Boolean)},
            {"sint32", GetType(Integer)}, {"uint8", GetType(Byte)}, {"uint32", GetType(UInteger)},
            {"uint64", GetType(ULong)}, {"object", GetType(ManagementBaseObject)}}

        ''' <summary>
        ''' A property element's value: type is string, datetime (DMTF text), boolean, sint32,
        ''' uint8, uint32, uint64 or object (an embedded instance); "[]" after it makes an array
        ''' of its item elements; null="true" makes Nothing.
        ''' </summary>
        Friend Function ValueOf(ByVal p As XElement) As Object
            Dim type As String = CStr(p.Attribute("type"))
            If p.Attribute("null") IsNot Nothing Then Return Nothing
            If Not type.EndsWith("[]") Then Return Scalar(type, p)
            type = type.Substring(0, type.Length - 2)
            Dim items As XElement() = p.Elements("item").ToArray()
            Dim result As Array = Array.CreateInstance(Types(type), items.Length)
            For i As Integer = 0 To items.Length - 1
                result.SetValue(Scalar(type, items(i)), i)
            Next
            Return result
        End Function

        Private Function Scalar(ByVal type As String, ByVal e As XElement) As Object
            If type = "object" Then Return New ManagementBaseObject(e.Element("instance"))
            Return Convert.ChangeType(e.Value, Types(type), CultureInfo.InvariantCulture)
        End Function

    End Module

End Namespace
