''' <summary>
''' Reports an error to the user in a modal error dialog.
''' </summary>
Public Class clsError
    Public Shared Sub ShowError(ex As Exception)
        MsgBox(ex.Message, MsgBoxStyle.Critical)
    End Sub
End Class
