' Shows the intern blacklist as a tree and lets the user delete entries or write them to the XML
' file. The tree is built from the parallel arrays internblacklist_phonenumber and
' internblacklist_companyname, where each phone number is a top-level node and its claimed
' identity is a child. The tree is rebuilt on load, after a delete and on every repaint.
' WriteInternBlacklist either updates the matching record in the file or appends a new one, and
' then saves the file.
Option Compare Text

Public Class InternBlacklist

    Private Sub InternBlacklist_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = rm.GetString("InternBlacklist", ci)
        QueueLabel.Text = rm.GetString("InternBLDesc", ci)

        MenuItem7.Text = rm.GetString("Back", ci)
        MenuItem2.Text = rm.GetString("Menu", ci)
        MenuItem3.Text = rm.GetString("Delete", ci)
        RefreshScreen()
    End Sub

    Private Sub RefreshScreen()
        ' Clearing first keeps repeated repaints from stacking duplicate nodes.
        TreeView1.Nodes.Clear()

        Dim grouplistnode As TreeNode
        ' The two arrays must stay the same length, because index i reads both of them.
        For i = LBound(internblacklist_phonenumber) To UBound(internblacklist_phonenumber)
            grouplistnode = TreeView1.Nodes.Add(rm.GetString("PhoneNumber", ci) + ": " + internblacklist_phonenumber(i))
            grouplistnode.Nodes.Add(rm.GetString("ClaimedIdentity", ci) + " " + internblacklist_companyname(i))

            ' Nodes(i) is the node just added only while LBound is 0. In that case the tree index
            ' and the array index stay equal.
            TreeView1.Nodes((i)).ExpandAll()
        Next
    End Sub

    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        Me.Close()
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        Dim ans As MsgBoxResult
        ' A top-level node's Index equals its array index because RefreshScreen adds nodes in array
        ' order. It is read before the box, whose closing repaints and so rebuilds the tree.
        Dim index As Integer = TreeView1.SelectedNode.Index
        ans = MsgBox(rm.GetString("SureToDelete", ci), MsgBoxStyle.Question + MsgBoxStyle.YesNo, rm.GetString("DeleteRecord", ci))
        If ans = MsgBoxResult.Yes Then
            ' The chosen phone number goes to DeleteInternBlacklist, and the tree is then rebuilt
            ' from the arrays.
            DeleteInternBlacklist(internblacklist_phonenumber(index))
            RefreshScreen()
        End If
    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        ' FullPath joins node texts with "\". A child such as "Phone number: 5551234\Claimed
        ' identity X" therefore contains one, and Delete is turned off for it.
        If InStr(TreeView1.SelectedNode.FullPath, "\") <> 0 Then
            MenuItem3.Enabled = False
        Else
            MenuItem3.Enabled = True
        End If
    End Sub

    Private Sub InternBlacklist_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Every repaint rebuilds the whole tree, so the tree always mirrors the arrays.
        RefreshScreen()
    End Sub

    Sub WriteInternBlacklist(ByVal write_phonenumber As String, ByVal write_companyname As String, ByVal write_companycat As Integer, ByVal write_callcat As Integer)
        Try
            Dim xmlNode As System.Xml.XmlNode
            Dim xmlChildA As System.Xml.XmlElement
            Dim xmlChildB As System.Xml.XmlElement

            Dim xmlDoc = New System.Xml.XmlDocument
            xmlDoc.Load(FILENAME_INTERNBLACKLIST)

            ' An existing number is rewritten in place so the file never gets a second record for
            ' it.
            If CheckAllList(write_phonenumber) = True Then 'ok, already have, revise
                'find phone number 1 -> xml
                xmlNode = Nothing
                For Each recordNode As System.Xml.XmlNode In xmlDoc.SelectNodes("/internblacklist/record")
                    Dim phoneNode As System.Xml.XmlNode = recordNode.SelectSingleNode("phonenumber")
                    ' String.Equals compares ordinally, so only an exact text match is found. The
                    ' first matching record is used.
                    If phoneNode IsNot Nothing AndAlso String.Equals(phoneNode.InnerText, write_phonenumber) Then
                        xmlNode = recordNode
                        Exit For
                    End If
                Next

                'revise all xml's content
                xmlNode.SelectSingleNode("phonenumber").InnerText = write_phonenumber
                xmlNode.SelectSingleNode("companyname").InnerText = write_companyname
            Else ' no?? create and addup
                ' A new record is appended as the last child of the root element.
                xmlNode = xmlDoc.SelectSingleNode("/internblacklist")

                'create
                Dim record As System.Xml.XmlNode = xmlDoc.CreateElement("record")
                xmlChildA = xmlDoc.CreateElement("phonenumber")
                xmlChildA.InnerText = write_phonenumber
                xmlChildB = xmlDoc.CreateElement("companyname")
                xmlChildB.InnerText = write_companyname

                'add
                record.AppendChild(xmlChildA)
                record.AppendChild(xmlChildB)
                xmlNode.AppendChild(record)
            End If

            ' The whole document is saved back to the same file after either branch.
            xmlDoc.Save(FILENAME_INTERNBLACKLIST)
        Catch ex As Exception
            ' A failure at any point from loading to saving ends here. The file is left unsaved,
            ' the full exception is logged, and the user sees a localized error.
            WriteLogFile(FILENAME_ERRORLOG, FILENAME_INTERNBLACKLIST + " write error:" + vbCrLf + ex.ToString)
            MsgBox(rm.GetString("InternBLError", ci), MsgBoxStyle.Critical, rm.GetString("FileAccessError", ci))
        End Try
    End Sub
End Class
