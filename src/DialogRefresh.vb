''' <summary>
''' Declares the DialogRefresh class, which defines no members here.
''' </summary>
Public Class DialogRefresh

End Class
