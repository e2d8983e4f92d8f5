''' <summary>
''' Four general text fields; Get_Client_Data keeps a client's first name, last name, cell phone
''' and client id in them.
''' </summary>
Public Class GeneralClass
    Public Property String1 As String
    Public Property String2 As String
    Public Property String3 As String
    Public Property String4 As String
End Class
