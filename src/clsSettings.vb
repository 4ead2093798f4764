''' <summary>
''' The user's display settings that GetField reads. MaxCast and MaxCrew of 0 mean no limit.
''' </summary>
Public Class clsSettings
    Public Shared Property MaxCast As Integer
    Public Shared Property MaxCrew As Integer
    Public Shared Property MultiValueMultiLine As Boolean
End Class
