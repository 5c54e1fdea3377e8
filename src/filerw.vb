' Keeps the program's XML files and its text error log in step with in-memory state. Each writer
' loads the whole file into an XmlDocument, edits it and saves it back. The submit queue is
' mirrored into five parallel arrays, which LoadSubmitQueue rebuilds and DeleteSubmitQueue
' refreshes after each removal. Failures go to the error log through WriteLogFile, and the
' blacklist and queue routines also show a message box. XMLFileValidate and its handler share one
' flag.
Imports System.Xml
Imports System.IO

Module filerw
    ''' <summary>
    ''' Shared by XMLFileValidate and ValidationEventHandler; cleared at the start of each validation.
    ''' </summary>
    Private anyerror As Boolean = False

    Public Sub DeleteInternBlacklist(ByRef del_phonenumber As String)
        Try
            Dim x As New XmlDocument
            x.Load(FILENAME_INTERNBLACKLIST)
            ' Removes the first record whose phonenumber child exactly equals the argument; other
            ' records with that number stay. A failed load, lookup or save is logged with the
            ' number and reported to the user.
            x.DocumentElement.RemoveChild(x.DocumentElement.SelectSingleNode("//record[phonenumber='" & del_phonenumber & "']"))
            x.Save(FILENAME_INTERNBLACKLIST)
            ' Runs only after a successful save, so the in-memory blacklist matches the file.
            MainScreen.LoadInternBlacklist()
        Catch ex As Exception
            WriteLogFile(FILENAME_ERRORLOG, FILENAME_INTERNBLACKLIST & " write error - " & del_phonenumber & " delete failed. Details: " & vbCrLf & ex.Message)
            MsgBox(rm.GetString("InternBLError", ci), MsgBoxStyle.Critical, rm.GetString("FileAccessError", ci))
        End Try
    End Sub

    'Restore submit queue
    Public Sub LoadSubmitQueue()
        ' Empties all five arrays first, so a file without records yields zero-length arrays
        ' rather than rows from an earlier load.
        ReDim submit_caller_phonenumber(-1)
        ReDim submit_caller_companyname(-1)
        ReDim submit_caller_companycat(-1)
        ReDim submit_caller_callcat(-1)
        ReDim submit_caller_datetime(-1)

        Try
            Dim currentrow As XmlNode
            Dim rowcount As Integer

            ' A missing file is created with an empty submitqueue root, so the load below succeeds
            ' and finds no records.
            If File.Exists(FILENAME_SUBMITQUEUE) = False Then
                Dim xwrite As XmlTextWriter = New XmlTextWriter(FILENAME_SUBMITQUEUE, Nothing)
                With xwrite
                    .WriteStartDocument()
                    .WriteStartElement("submitqueue")
                    .WriteEndElement()
                    .WriteEndDocument()
                    .Close()
                End With
            End If
            '---------
            Dim x As New XmlDocument
            x.Load(FILENAME_SUBMITQUEUE)
            Dim nodes As XmlNodeList = x.SelectNodes("/submitqueue/record") '/submitqueue/record
            '---------
            'Reading function
            rowcount = -1
            ' rowcount starts at -1 so the first record lands at index 0; index i of every array
            ' is the same record, so two records give length 2.
            For Each currentrow In nodes
                rowcount = rowcount + 1
                ReDim Preserve submit_caller_phonenumber(rowcount)
                ReDim Preserve submit_caller_companyname(rowcount)
                ReDim Preserve submit_caller_companycat(rowcount)
                ReDim Preserve submit_caller_callcat(rowcount)
                ReDim Preserve submit_caller_datetime(rowcount)

                ' The time comes from the datetime attribute and the rest from child elements. A
                ' missing child or text CDate or CInt cannot convert jumps to the Catch, keeping
                ' the rows already read, the last only partly filled.
                submit_caller_datetime(rowcount) = CDate(currentrow.Attributes.GetNamedItem("datetime").InnerText)
                submit_caller_phonenumber(rowcount) = currentrow.SelectSingleNode("phonenumber").InnerText
                submit_caller_companyname(rowcount) = currentrow.SelectSingleNode("companyname").InnerText
                submit_caller_companycat(rowcount) = CInt(currentrow.SelectSingleNode("companycat").InnerText)
                submit_caller_callcat(rowcount) = CInt(currentrow.SelectSingleNode("callcat").InnerText)
            Next
        Catch e As Exception
            WriteLogFile(FILENAME_ERRORLOG, FILENAME_SUBMITQUEUE & " read error: " & vbCrLf & e.ToString)
            MsgBox(rm.GetString("SubmitQueueError", ci), MsgBoxStyle.Critical, rm.GetString("FileAccessError", ci))
        End Try
    End Sub


    'Delete submit queue
    Public Sub DeleteSubmitQueue(ByRef del_datetime As Date)
        Try
            Dim x As New XmlDocument
            x.Load(FILENAME_SUBMITQUEUE)
            ' Matches the datetime attribute at whole-second precision, the format
            ' WriteProtectionLog also writes, such as a time part of 14:07:09. When two records
            ' share a second, only the first is removed.
            x.DocumentElement.RemoveChild(x.DocumentElement.SelectSingleNode("//record[@datetime='" & del_datetime.ToString("yyyy-MM-dd HH:mm:ss") & "']"))
            x.Save(FILENAME_SUBMITQUEUE)
            ' Rereads the file so the arrays match it; a failure before this point leaves them
            ' unchanged.
            LoadSubmitQueue()
        Catch e As Exception
            WriteLogFile(FILENAME_ERRORLOG, FILENAME_SUBMITQUEUE & " write error - " & del_datetime.ToString("yyyy-MM-dd HH:mm:ss") & " delete failed. Details: " & vbCrLf & e.Message)
            MsgBox(rm.GetString("SubmitQueueError", ci), MsgBoxStyle.Critical, rm.GetString("FileAccessError", ci))
        End Try
    End Sub

    'Write blocking/warning log
    Public Sub WriteProtectionLog(ByVal current_callinfo As CallInfo)
        Try
            If File.Exists(FILENAME_PROTECTIONLOG) = False Then
                Dim xwrite As New XmlTextWriter(FILENAME_PROTECTIONLOG, Nothing)
                With xwrite
                    .WriteStartDocument()
                    .WriteStartElement("protectionlog")
                    .WriteEndElement()
                    .WriteEndDocument()
                    .Close()
                End With
            End If
            '-----------
            Dim xreader As XmlDocument = New XmlDocument()
            Dim rootNode As XmlNode

            xreader.Load(FILENAME_PROTECTIONLOG)
            rootNode = xreader.SelectSingleNode("/protectionlog")

            ' Each call appends one record with the caller number, the action's text form and a
            ' datetime attribute, then saves the whole document. A missing file is first created
            ' with an empty root. Errors are only logged, not shown to the user.
            Dim recordnode As XmlNode = xreader.CreateElement("record")
            Dim recordphone As XmlElement = xreader.CreateElement("phonenumber")
            recordphone.InnerText = current_callinfo.CallerID
            Dim recordaction As XmlElement = xreader.CreateElement("actiontaken")
            recordaction.InnerText = CStr(current_callinfo.Action)
            recordnode.AppendChild(recordphone)
            recordnode.AppendChild(recordaction)

            Dim attribdatetime As XmlAttribute = xreader.CreateAttribute("datetime")
            attribdatetime.Value = current_callinfo.DateTime.ToString("yyyy-MM-dd HH:mm:ss")
            recordnode.Attributes.Append(attribdatetime)

            rootNode.AppendChild(recordnode)
            xreader.Save(FILENAME_PROTECTIONLOG)
        Catch e As Exception
            WriteLogFile(FILENAME_ERRORLOG, "protectionlog.xml file write error: " & vbCrLf & e.ToString)
        End Try
    End Sub

    'Write to settings.xml - definition download last run datetime
    Public Sub WriteDLSettings(ByVal incoming_lastrundatetime As Date, ByVal incoming_deffilemodified As Date, ByVal incoming_lastdownloadsucess As Boolean)
        ' The globals are set inside the loop, so with no definition node nothing changes in
        ' memory. If a child element is missing, values set before it keep their new state and the
        ' save is skipped.
        Try
            'settings.xml should be okay during traversal as the file is local
            Dim def_node As XmlNode = Nothing
            Dim xreader As XmlDocument = New XmlDocument
            xreader.Load(FILENAME_SETTINGS)
            Dim nodes As XmlNodeList = xreader.SelectNodes("/settings/definition")

            'Iterate through all the definition nodes
            For Each def_node In nodes
                'Update in-memory
                settings_definition_lastupdate = incoming_lastrundatetime
                'Update in-xml
                def_node.SelectSingleNode("lastupdate").InnerText = incoming_lastrundatetime.ToString("yyyy-MM-dd HH:mm:ss")

                'Update in-memory
                'Update in-xml
                If incoming_lastdownloadsucess = True Then
                    ' Updated only after a successful download, so a failed attempt keeps the last
                    ' good modified time while lastupdate and the success flag still change.
                    settings_definition_deffilemodified = incoming_deffilemodified
                    def_node.SelectSingleNode("deffilemodified").InnerText = incoming_deffilemodified.ToString("yyyy-MM-dd HH:mm:ss")
                End If

                'Update in-memory
                settings_definition_lastdownload_sucess = incoming_lastdownloadsucess
                'Update in-xml
                def_node.SelectSingleNode("lastdownloadsucess").InnerText = incoming_lastdownloadsucess.ToString
            Next
            xreader.Save(FILENAME_SETTINGS)
        Catch e As Exception
            WriteLogFile(FILENAME_ERRORLOG, "settings.xml write error. Details :" & vbCrLf & e.ToString)
        End Try
    End Sub

    'Write to settings.xml - preferred upload server 
    Public Sub WriteSubmitSettings(ByVal incoming_lastuploadserver As String)
        Try
            'settings.xml should be okay during traversal as the file is local
            Dim def_node As XmlNode = Nothing
            Dim xreader As XmlDocument = New XmlDocument
            xreader.Load(FILENAME_SETTINGS)
            Dim nodes As XmlNodeList = xreader.SelectNodes("/settings/definition")

            'Iterate through all the definition nodes
            For Each def_node In nodes
                'Update in-memory
                settings_definition_preferred_uploadserver = incoming_lastuploadserver
                'Update in-xml
                def_node.SelectSingleNode("preferreduploadserver").InnerText = incoming_lastuploadserver
            Next
            xreader.Save(FILENAME_SETTINGS)
        Catch e As Exception
            WriteLogFile(FILENAME_ERRORLOG, "settings.xml write error. Details :" & vbCrLf & e.ToString)
        End Try
    End Sub

    Public Sub SetFirstRunFalse()
        Try

            Dim def_node As XmlNode = Nothing
            Dim xreader As XmlDocument = New XmlDocument()
            xreader.Load(FILENAME_SETTINGS)

            Dim nodes As XmlNodeList = xreader.SelectNodes("/settings/system")
            For Each def_node In nodes
                settings_system_firstrun = False
                ' Writes the literal False, the same text Boolean.ToString produces, alongside
                ' clearing the in-memory flag.
                def_node.SelectSingleNode("firstrun").InnerText = "False"
            Next
            xreader.Save(FILENAME_SETTINGS)
        Catch ex As Exception
            WriteLogFile(FILENAME_ERRORLOG, FILENAME_SETTINGS & " write error. Details :" & vbCrLf & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when validation failed and False when it passed; with no declared type the
    ''' Boolean comes back as Object.
    ''' </summary>
    Public Function XMLFileValidate(ByVal xmlfilename As String, ByVal xsdfilename As String, ByVal logfile As String)
        ' The handler only ever sets the module-level flag to True, so without this reset one
        ' failure would fail every later file.
        anyerror = False
        Try
            Dim XMLValidator As XmlDocument = New XmlDocument()
            Dim messages As System.Xml.Schema.ValidationEventHandler
            XMLValidator.Load(xmlfilename)
            ' Nothing takes the target namespace from the schema itself. Given a handler, Validate
            ' reports each problem to it instead of throwing; a load or schema read failure lands
            ' in the Catch and counts as failed.
            XMLValidator.Schemas.Add(Nothing, xsdfilename)
            messages = New System.Xml.Schema.ValidationEventHandler(AddressOf ValidationEventHandler)
            XMLValidator.Validate(messages)
        Catch ex As Exception
            WriteLogFile(FILENAME_ERRORLOG, "XML validation - file read error: " & ex.Message)
            anyerror = True
        End Try

        XMLFileValidate = anyerror
    End Function

    Private Sub ValidationEventHandler(ByVal sender As Object, ByVal e As System.Xml.Schema.ValidationEventArgs)
        Select Case e.Severity
            Case System.Xml.Schema.XmlSeverityType.Error
                WriteLogFile(FILENAME_ERRORLOG, "XML validation error: " & e.Message)
                anyerror = True
            ' Warnings are logged but leave the flag alone, so a file with only warnings passes.
            Case System.Xml.Schema.XmlSeverityType.Warning
                WriteLogFile(FILENAME_ERRORLOG, "XML validation warning: " & e.Message)

        End Select
    End Sub

    ''' <summary>
    ''' Appends one line per call, creating the file if needed, as [yyyy-MM-dd HH:mm:ss]message with
    ''' no space before the message. Failures are swallowed, so logging never raises into the Catch
    ''' blocks that call it.
    ''' </summary>
    Public Sub WriteLogFile(ByVal filename As String, ByVal strData As String)
        Dim sw As StreamWriter
        Try
            sw = New StreamWriter(filename, True)
            sw.WriteLine("[" & Today.ToString("yyyy-MM-dd") & " " & Now.ToString("HH:mm:ss") & "]" & strData)
            sw.Close()

        Catch e As Exception
            'No error checking here
        End Try
    End Sub

End Module
