''' <summary>
''' Holds one column-name and filter-value pair, set by the constructor or add.
''' </summary>
Public Class Filterclass
  Public Property Columname As String
  Public Property FilterValue As String

  Public Sub New(columname As String, filtervalue As String)
    Me.Columname = columname
    Me.FilterValue = filtervalue
  End Sub

  Public Sub New()

  End Sub

  ''' <summary>
  ''' Overwrites both properties, so only the last pair is kept.
  ''' </summary>
  Public Sub add(columname As String, filtervalue As String)
    Me.Columname = columname
    Me.FilterValue = filtervalue
  End Sub

End Class
