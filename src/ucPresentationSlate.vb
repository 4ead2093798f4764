' Holds an object's name, description and allowed type, and declares remove and edit events whose
' argument is a slate.
Imports System.Windows.Controls.Primitives
Imports ProfilerData

Public Class ucPresentationSlate
    Event RemoveSlate(Slate As ucPresentationSlate)
    Event EditSlate(Slate As ucPresentationSlate)

#Region "Public Members"

    Public Property ObjectName As String
    Public Property ObjectDesc As String
    Public Property ObjectType As modCommon.eAllowedTypes

#End Region

End Class
