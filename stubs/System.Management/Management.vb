' Stand-in for the framework's System.Management, whose ManagementClass constructor throws
' NotImplementedException under Mono. It holds only what BeldeLio calls: Win32_OperatingSystem's
' Caption and Version, answered from this machine's Environment.OSVersion.
Namespace System.Management

    Public Class ManagementClass
        Private ReadOnly path As String

        Public Sub New(path As String)
            Me.path = path
        End Sub

        Public Function GetInstances() As ManagementObjectCollection
            Dim instances As New ManagementObjectCollection()
            If path = "Win32_OperatingSystem" Then
                Dim os As New ManagementObject()
                os.properties("Caption") = Environment.OSVersion.VersionString
                os.properties("Version") = Environment.OSVersion.Version.ToString()
                instances.Add(os)
            End If
            Return instances
        End Function
    End Class

    Public Class ManagementObjectCollection
        Inherits Collections.ObjectModel.Collection(Of ManagementObject)
    End Class

    Public Class ManagementObject
        Friend ReadOnly properties As New Collections.Generic.Dictionary(Of String, Object)

        Default Public ReadOnly Property Item(propertyName As String) As Object
            Get
                Return properties(propertyName)
            End Get
        End Property
    End Class

End Namespace
