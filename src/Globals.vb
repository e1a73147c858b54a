''' <summary>
''' What the control hands on to the data and security classes: connection, user, temp folder, event hub.
''' </summary>
Public Module Globals
    Public conn As New DB.Connection
    Public sConnectionString As String
    Public Mitarbeiternr As Integer
    Public TmpFilepath As String
    Public Generic_Event_Handler As _Generic_Event_Handler.Generic_Event_Handler
End Module
