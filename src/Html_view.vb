''' <summary>
''' Holds no members, so an instance carries no state or behavior.
''' </summary>
Public Class Html_view

End Class
