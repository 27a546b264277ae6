' Declares a class that has no members, fields or behavior of its own.
Imports iTunesLib

Public Class PhotosCopyTask

End Class
