' Stand-in for System.Management (WMI), whose Mono build throws NotImplementedException. It
' answers only what the program asks: Win32_OperatingSystem's Caption and CSDVersion, read from
' this machine (/etc/os-release, else the runtime's OS version). Other classes give no objects.
Namespace System.Management

    Public Class ObjectQuery
        Public Property QueryString As String

        Public Sub New(ByVal query As String)
            QueryString = query
        End Sub
    End Class

    Public Class WqlObjectQuery
        Inherits ObjectQuery

        Public Sub New(ByVal query As String)
            MyBase.New(query)
        End Sub
    End Class

    Public Class ManagementObject
        Private ReadOnly mProperties As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(ByVal properties As Dictionary(Of String, Object))
            For Each kv As KeyValuePair(Of String, Object) In properties
                mProperties(kv.Key) = kv.Value
            Next
        End Sub

        ''' <summary>
        ''' An unknown property name gives Nothing here, where System.Management throws a
        ''' ManagementException.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
            Get
                Dim value As Object = Nothing
                mProperties.TryGetValue(propertyName, value)
                Return value
            End Get
        End Property
    End Class

    Public Class ManagementObjectSearcher
        Private ReadOnly mQuery As ObjectQuery

        Public Sub New(ByVal query As ObjectQuery)
            mQuery = query
        End Sub

        ''' <summary>
        ''' Unlike System.Management, which returns a ManagementObjectCollection filtered by the
        ''' whole WQL query, this returns a List and reads only the class name after FROM, ignoring
        ''' any WHERE clause.
        ''' </summary>
        Public Function [Get]() As List(Of ManagementObject)
            Dim result As New List(Of ManagementObject)
            Dim words() As String = mQuery.QueryString.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            Dim iFrom As Integer = Array.FindIndex(words, Function(w) w.Equals("from", StringComparison.OrdinalIgnoreCase))
            If iFrom >= 0 AndAlso iFrom < words.Length - 1 AndAlso words(iFrom + 1).Equals("Win32_OperatingSystem", StringComparison.OrdinalIgnoreCase) Then
                ' There are no service packs here, so CSDVersion is empty, as on Windows without one.
                result.Add(New ManagementObject(New Dictionary(Of String, Object) From {
                    {"Caption", OsCaption()}, {"CSDVersion", Nothing}}))
            End If
            Return result
        End Function

        Private Shared Function OsCaption() As String
            Const sOsRelease As String = "/etc/os-release"
            If IO.File.Exists(sOsRelease) Then
                For Each sLine As String In IO.File.ReadAllLines(sOsRelease)
                    If sLine.StartsWith("PRETTY_NAME=") Then Return sLine.Substring(12).Trim(""""c)
                Next
            End If
            Return Environment.OSVersion.VersionString
        End Function
    End Class

End Namespace
