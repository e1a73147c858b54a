Imports System.Data.SqlClient

Namespace DB

  ''' <summary>
  ''' Implementers report write success as a Boolean and return reads as a DataTable.
  ''' </summary>
  Public Interface ICommonDBAccess

    ''' <summary>
    ''' Insert object contents to the database
    ''' </summary>
    Function Insert() As Boolean

    ''' <summary>
    ''' Update database values with object contents
    ''' </summary>
    Function Update() As Boolean

    ''' <summary>
    ''' Delete object contents from database
    ''' </summary>
    Function Delete() As Boolean

    ''' <summary>
    ''' Read one value from the database
    ''' </summary>
    Function SelectOne() As DataTable

    ''' <summary>
    ''' Read all values from database table.
    ''' </summary>
    Function SelectAll() As DataTable


  End Interface

  Public Enum LLBLError
    ''' <summary>
    ''' Zero is also the default of an unassigned LLBLError.
    ''' </summary>
    AllOk = 0

  End Enum

End Namespace
