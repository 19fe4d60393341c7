' Stand-in for Windows' WMI (System.Management) under Mono: a Win32_LogicalDisk object answers
' its DriveType from System.IO.DriveInfo, whose numbers are WMI's 0 to 6.
Namespace System.Management

    Public Class ManagementPath
        Public ReadOnly Path As String

        Public Sub New(ByVal path As String)
            Me.Path = path
        End Sub
    End Class

    Public Class PropertyData
        Public ReadOnly Value As Object

        Public Sub New(ByVal value As Object)
            Me.Value = value
        End Sub
    End Class

    Public Class ManagementObject
        Public Property Path As ManagementPath

        ' Only DriveType is read; Win32_LogicalDisk='C:' names its drive between the quotes.
        Public ReadOnly Property Properties(ByVal name As String) As PropertyData
            Get
                Dim drive As String = Path.Path.Split("'"c)(1)
                If drive.EndsWith(":") Then drive &= "\"
                Return New PropertyData(CInt(New IO.DriveInfo(drive).DriveType))
            End Get
        End Property
    End Class

End Namespace
