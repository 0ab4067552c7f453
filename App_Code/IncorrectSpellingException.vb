''' <summary>
''' Exception that carries a suggested spelling, stored by its constructor and returned by
''' getCorrectSpelling.
''' </summary>
Public Class IncorrectSpellingException
    Inherits ApplicationException

    Private correctSpelling As String

    Public Function getCorrectSpelling() As String
        Return correctSpelling
    End Function

    Public Sub New(ByVal correctSpelling As String)
        Me.correctSpelling = correctSpelling
    End Sub
End Class
