Imports Microsoft.VisualBasic
Imports System.Collections.Generic


''' <summary>
''' Sorts entries for a sort expression such as "account" or "account DESC".
''' </summary>
Public Class ChronComparer
    Implements IComparer(Of Chron)

    Dim _sortColumn As String
    Dim _reverse As Boolean

    ''' <summary>
    ''' The " desc" suffix matches in any case and its 5 characters are cut off: "account DESC"
    ''' becomes "account", reversed.
    ''' </summary>
    Public Sub New(ByVal sortExpression As String)
        ' Determine if we are sorting in reverse direction
        _reverse = sortExpression.ToLowerInvariant().EndsWith(" desc")

        ' Remove DESC from the SortExpression
        If _reverse Then
            _sortColumn = sortExpression.Substring(0, sortExpression.Length - 5)
        Else
            _sortColumn = sortExpression
        End If
    End Sub


    ' Compare two chrons based on the SortExpression and Reverse properties
    Public Function Compare(ByVal x As Chron, ByVal y As Chron) As Integer Implements System.Collections.Generic.IComparer(Of Chron).Compare
        Dim result As Integer = 0

        ' Only "account" is recognised; any other column gives 0, leaving every pair equal.
        Select Case _sortColumn
            Case "account" ' Sort by account
                result = String.Compare(x.account, y.account, StringComparison.InvariantCultureIgnoreCase)

        End Select

        ' If sorting in reverse, invert the result
        Dim ReverseMultiplier As Integer = 1
        If _reverse = True Then ReverseMultiplier = -1

        Return result * ReverseMultiplier
    End Function


End Class
