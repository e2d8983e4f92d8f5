''' <summary>
''' Splits a delimited message into ReturnArray_str. Empty fields keep their places unless
''' RemoveEmptyEntries is True.
''' </summary>
Public Class ConvertStringToArray
    Public ReturnArray_str As String() = {}

    Public Sub StringToArray(ByVal Text As String, ByVal Delimiter As String, ByVal RemoveEmptyEntries As Boolean, ByVal ErrorMessage As String)
        Try
            ReturnArray_str = Text.Split(New String() {Delimiter}, If(RemoveEmptyEntries, StringSplitOptions.RemoveEmptyEntries, StringSplitOptions.None))
        Catch ex As Exception
            ReturnArray_str = {}
            Update_Log(ErrorMessage & "    " & ex.ToString)
        End Try
    End Sub
End Class
