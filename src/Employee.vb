''' <summary>
''' A plain record of one employee: the constructor assigns its four string arguments to the
''' matching settable properties.
''' </summary>
Public Class Employee
    Public Sub New(ByVal name As String, ByVal job As String, ByVal phone As String, ByVal address As String)
        Me.Name = name
        Me.Job = job
        Me.Phone = phone
        Me.Address = address
    End Sub

    Public Property Name As String
    Public Property Job As String
    Public Property Phone As String
    Public Property Address As String
End Class
