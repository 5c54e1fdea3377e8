' Stand-in for the phone's contact picker (Microsoft.WindowsMobile.Forms). The phone is a device
' this machine lacks: this small modal list offers the numbers of the contacts in phone.txt.
Imports Microsoft.WindowsMobile.PocketOutlook

Namespace Microsoft.WindowsMobile.Forms

    Public Class ChooseContactDialog
        Inherits Form

        Private ReadOnly numbers As New ListBox
        Private ReadOnly contacts As List(Of Contact) = Contact.All()

        ''' <summary>
        ''' HideNew, ChooseContactOnly and RequiredProperties are never read here; the library's
        ''' picker uses them to hide its new-contact item, to pick a contact only and to limit the
        ''' properties offered.
        ''' </summary>
        Public Property HideNew As Boolean
        Public Property ChooseContactOnly As Boolean
        Public Property RequiredProperties As ContactProperty()
        Public Property SelectedContactName As String
        Public Property SelectedPropertyValue As String

        Public Property Title() As String
            Get
                Return Text
            End Get
            Set(ByVal value As String)
                Text = value
            End Set
        End Property

        Public Sub New()
            Dim choose As New Button With {.Text = "OK", .Dock = DockStyle.Bottom}
            Dim cancel As New Button With {.Text = "Cancel", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.Cancel}
            numbers.Dock = DockStyle.Fill
            For Each person As Contact In contacts
                numbers.Items.Add(person.Name & ": " & person.Number)
            Next
            AddHandler choose.Click, AddressOf Choose_Click
            Controls.AddRange(New Control() {numbers, choose, cancel})
            AcceptButton = choose
            CancelButton = cancel
            ClientSize = New Drawing.Size(240, 268)
        End Sub

        Private Sub Choose_Click(ByVal sender As Object, ByVal e As EventArgs)
            If numbers.SelectedIndex < 0 Then Return
            SelectedContactName = contacts(numbers.SelectedIndex).Name
            SelectedPropertyValue = contacts(numbers.SelectedIndex).Number
            DialogResult = DialogResult.OK
        End Sub
    End Class

End Namespace
