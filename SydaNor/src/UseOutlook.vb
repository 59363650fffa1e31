''' <summary>
''' Stores an on/off flag and resolves a phone number to a contact name by scanning a collection of
''' name/number pairs.
''' </summary>
Public Class UseOutlook

    Private Structure Contacts
        Public Name As String
        Public Number As String
    End Structure

    Dim colContacts As New Collection
    Dim blUseOutlook As Boolean

    Public Property Use() As Boolean
        Get
            Return blUseOutlook
        End Get
        Set(ByVal value As Boolean)
            blUseOutlook = value
        End Set
    End Property

    Public Function LookupContactDetails(ByVal stPhoneNumber As String, ByRef stDescription As String) As Boolean
        For Each cdetail As Contacts In colContacts
            ' Only the input is trimmed, so stored numbers must match exactly; the first match
            ' wins, and stDescription is left unchanged when nothing matches.
            If Trim(stPhoneNumber) = cdetail.Number Then
                stDescription = cdetail.Name
                Return True
            End If
        Next
        Return False
    End Function

    Private Shared Function funStripToNumber(ByVal stNumber As String) As String
        If stNumber Is Nothing Then Return ""
        ' For example, "+44 (20) 1234" becomes "201234"; dashes are kept.
        Return stNumber.Replace("(", "").Replace(")", "").Replace("+44", "").Replace(" ", "")
    End Function

End Class
