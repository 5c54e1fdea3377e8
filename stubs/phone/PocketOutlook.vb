' Stand-in for the phone's contact library (Microsoft.WindowsMobile.PocketOutlook). The phone is a
' device this machine lacks: its contacts are the contact=Name|number lines of phone.txt.
Namespace Microsoft.WindowsMobile.PocketOutlook

    ''' <summary>
    ''' Only AllPhone is defined here; the library's enumeration has many more contact properties.
    ''' </summary>
    Public Enum ContactProperty
        AllPhone
    End Enum

    Public Class Contact
        Friend ReadOnly Name As String
        Friend ReadOnly Number As String

        Friend Sub New(ByVal contactName As String, ByVal contactNumber As String)
            Name = contactName
            Number = contactNumber
        End Sub

        Friend Shared Function All() As List(Of Contact)
            Dim contacts As New List(Of Contact)
            For Each line As String In Status.PhoneState.Value("contact").Split(New Char() {ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                Dim parts() As String = line.Split("|"c)
                If parts.Length = 2 Then contacts.Add(New Contact(parts(0).Trim, parts(1).Trim))
            Next
            Return contacts
        End Function

        Friend Shared Function Digits(ByVal number As String) As String
            Dim result As New System.Text.StringBuilder
            For Each c As Char In If(number, "")
                If Char.IsDigit(c) Then result.Append(c)
            Next
            Return result.ToString
        End Function
    End Class

End Namespace
