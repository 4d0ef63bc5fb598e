' Stands in for WMI, which only Windows has: a query is answered with one device a line of the
' text file named by the environment variable WMI_PNPENTITY, the line being the device's Name and an
' empty line a device without one.
Public Class ManagementObjectSearcher

    Public Sub New(scope As String, query As String)
    End Sub

    Public Function [Get]() As ManagementObject()
        Return IO.File.ReadAllLines(Environment.GetEnvironmentVariable("WMI_PNPENTITY")).
            Select(Function(line) New ManagementObject(If(line = "", Nothing, line))).ToArray()
    End Function
End Class

Public Class ManagementObject

    Private ReadOnly name As String

    Friend Sub New(name As String)
        Me.name = name
    End Sub

    Default Public ReadOnly Property Item(propertyName As String) As Object
        Get
            Return name
        End Get
    End Property
End Class
