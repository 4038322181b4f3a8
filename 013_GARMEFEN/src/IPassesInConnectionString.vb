''' <summary>
''' A simple class used to pass the connection string down to classes that inherit from it.
''' Just like IBrowsable, the connection string is only passed down and not used in this class,
''' so it is not specific to any database technology.
''' </summary>
''' <remarks></remarks>
Public Class IPassesInConnectionString
  ''' <summary>
  ''' Starts as an empty string, so after the parameterless constructor the connection string reads
  ''' as "" rather than Nothing.
  ''' </summary>
  Dim mstrConnectionString As String = ""
  Public Property ConnectionString() As String
    Get
      ConnectionString = mstrConnectionString
    End Get
    Set(ByVal value As String)
      mstrConnectionString = value
    End Set
  End Property
  Sub New(ByVal ConnectionString As String)
    'Must have connection string passed through for obvious reason
    mstrConnectionString = ConnectionString
  End Sub

  Public Sub New()
  End Sub
End Class
