Imports C1.Win.C1TrueDBGrid

Namespace _Generic_Event_Handler

    ''' <summary>
    ''' Carries requests from the control to the host program.
    ''' </summary>
    Public Class Generic_Event_Handler
        ''' <summary>The user chose to move (True) or copy (False) the selected rows of grid away from record keyvalue.</summary>
        Public Event Select_to_Move_Copy(ByVal move As Boolean, ByVal grid As C1TrueDBGrid, ByVal keyvalue As Integer)

        Public Sub Fire_Select_to_Move_Copy(ByVal move As Boolean, ByVal grid As C1TrueDBGrid, ByVal keyvalue As Integer)
            RaiseEvent Select_to_Move_Copy(move, grid, keyvalue)
        End Sub
    End Class

End Namespace
