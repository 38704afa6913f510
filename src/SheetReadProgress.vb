''' <summary>
''' Class declaring no members, so it adds no logic of its own.
''' </summary>
Public Class SheetReadProgress

End Class
