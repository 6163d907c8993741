' Shared helpers for the program: appending timestamped lines to a log file, keeping named
' settings in an XML file, config.lpm, under the user's application-data folder, and small
' path-string utilities. WriteToRegistry and ReadRegistry each call CreateConfigFile first when
' the file is missing, so the first read or write of any setting produces a file of defaults. All
' members are Shared and work through the _baseDir, _logFilePath and _logFileName fields. Nothing
' in this file assigns _logFileName, so it must be set elsewhere before Write_To_Log can name a
' real file.
Imports System.IO
Imports System.Xml

Public Class Common
    Public Shared _baseDir As String = Common.Add_Trailing_BackSlash(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)) & "Label Print Manager\"
    Declare Function FindExecutable Lib "shell32.dll" Alias "FindExecutableA" (ByVal lpFile As String, ByVal lpDirectory As String, ByVal lpResult As String) As Long
    Public Shared _logFileName As String
    ''' <summary>
    ''' Shared field initializers run in declaration order, so _baseDir is already set when this
    ''' path is built from it. Resetting _baseDir later does not change this path.
    ''' </summary>
    Public Shared _logFilePath As String = Common.Add_Trailing_BackSlash(_baseDir) & "Logs\"
    ''' <summary>
    ''' Set after any failed write, so only the first failure shows a message box and later failures
    ''' pass silently.
    ''' </summary>
    Public Shared _bLogError As Boolean = False
    Public Shared Sub Write_To_Log(ByVal sText As String, Optional ByVal sType As String = "No Type")
        Try
            If System.IO.Directory.Exists(_logFilePath) = False Then
                System.IO.Directory.CreateDirectory(_logFilePath)
            End If
            Dim sw As New System.IO.StreamWriter(Add_Trailing_BackSlash(_logFilePath) & _logFileName, True)
            ' Each line reads as date, colon, six-digit time, tab, type, tab, text; the file is
            ' opened in append mode.
            sText = DateTime.Now.ToString("yyyy-MM-dd") & ":" & DateTime.Now.ToString("HHmmss") & vbTab & sType & vbTab & sText
            sw.WriteLine(sText)
            sw.Close()
        Catch err As Exception
            If _bLogError = False Then
                MessageBox.Show("Could not write to log file." & vbCrLf & _
                                                            "File: " & _logFileName & vbCrLf & _
                                                            err.Message, "Error writing to log", _
                                                            MessageBoxButtons.OK, _
                                                            MessageBoxIcon.Warning)
            End If
            _bLogError = True
        End Try
    End Sub

    Public Shared Sub WriteToRegistry(ByVal name As String, ByVal value As String)
        Try
            ' A missing file is first rebuilt with defaults, so the loop below always has a
            ' Settings root to search.
            If File.Exists(_baseDir & "config.lpm") = False Then
                CreateConfigFile()
            End If
            Dim doc As XmlDocument = New XmlDocument()
            doc.XmlResolver = Nothing
            Dim found As Boolean = False
            doc.Load(_baseDir & "config.lpm")
            Dim element As XmlNode
            ' Only direct children of the root are compared, and the loop does not stop at a
            ' match, so duplicate elements with this name all receive the value.
            For Each element In doc.DocumentElement
                If (element.Name = name) Then
                    element.InnerText = value
                    found = True
                End If
            Next
            ' The writer truncates the file when it opens, so the document must already be loaded
            ' into memory, as it is above. An exception at this point could leave the file empty.
            Using writer As XmlTextWriter = New XmlTextWriter(_baseDir & "config.lpm", System.Text.Encoding.ASCII)
                writer.Formatting = Formatting.Indented
                ' An unknown name is appended as a new child of the root, so any name can become a
                ' setting.
                If (found = False) Then
                    Dim body = doc.DocumentElement
                    Dim newEl As XmlElement = doc.CreateElement(name)
                    newEl.InnerText = value
                    body.AppendChild(newEl)
                End If
                doc.WriteContentTo(writer)
            End Using
        Catch e As Exception
            MessageBox.Show("Unable to edit the config settings!" & vbCrLf & vbCrLf & e.Message,
                                                                  "Error",
                                                                  MessageBoxButtons.OK,
                                                                  MessageBoxIcon.Error)
        End Try
    End Sub

    Public Shared Sub CreateConfigFile()
        Dim settings As XmlWriterSettings = New XmlWriterSettings()
        settings.Indent = True

        Dim directory As New System.IO.DirectoryInfo(_baseDir)
        If Not directory.Exists Then
            Try
                directory.Create()
            Catch ex As Exception
                MessageBox.Show("Could not create settings directory! Settings may not be saved when Label Print Manager is closed",
                                "Cannot Create Directory",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Error)
                ' With an empty base directory, the config path becomes the bare relative name,
                ' resolved against the current working directory. This applies to every later read
                ' and write in this run.
                _baseDir = ""
            End Try

        End If

        Dim w As XmlWriter = XmlWriter.Create(_baseDir & "config.lpm", settings)
        With w
            .WriteStartDocument()
            .WriteStartElement("Settings")
            .WriteStartElement("ArchivePath") : .WriteString("C:\") : .WriteEndElement()
            .WriteStartElement("LastFilePath") : .WriteString("C:\") : .WriteEndElement()
            .WriteStartElement("PdfUrl") : .WriteString("https://labelservice.example/api/Session/") : .WriteEndElement()
            .WriteStartElement("Printer") : .WriteString("") : .WriteEndElement()
            .WriteStartElement("PaperSize") : .WriteString("LPM Default (8.5 x 14)") : .WriteEndElement()
            ' These three values are written as "-1", "-1" and "0", while the logging flags are
            ' written as "False". Readers get these strings back unchanged.
            .WriteStartElement("PrintFullPage") : .WriteString(-1) : .WriteEndElement()
            .WriteStartElement("ArchiveFiles") : .WriteString(-1) : .WriteEndElement()
            .WriteStartElement("PrintSeparateDocs") : .WriteString(0) : .WriteEndElement()
            .WriteStartElement("LogErrors") : .WriteString("False") : .WriteEndElement()
            .WriteStartElement("LogWebCalls") : .WriteString("False") : .WriteEndElement()
            .WriteStartElement("LogUi") : .WriteString("False") : .WriteEndElement()
            .WriteStartElement("TimeOut") : .WriteString("100000") : .WriteEndElement()
            .WriteEndElement()
            .WriteEndDocument()
            .Close()
        End With
    End Sub

    ''' <summary>
    ''' Returns the inner XML of the first element with this name at any depth, without the
    ''' whitespace around it, so escaped text stays escaped, e.g. "&amp;amp;" rather than "&amp;".
    ''' Returns "" when nothing matches or reading fails.
    ''' </summary>
    Public Shared Function ReadRegistry(ByVal name As String) As String
        If File.Exists(_baseDir & "config.lpm") = False Then
            CreateConfigFile()
        End If
        Try
            Using reader As XmlTextReader = New XmlTextReader(_baseDir & "config.lpm")
                reader.XmlResolver = Nothing
                ' The reader stops at the first element with this name, in document order. Asking
                ' for the root name returns the whole settings body.
                While reader.Read()
                    If reader.NodeType = XmlNodeType.Element Then
                        If reader.Name = name Then
                            Return reader.ReadInnerXml().Trim()
                        End If
                    End If
                End While
            End Using
        Catch e As Exception

        End Try
        Return ""
    End Function

    Public Shared Function GetFileDir(ByVal filePath As String) As String
        Dim sPath As String = "C:\"
        Try
            ' Keeps everything up to and including the last backslash, e.g. "C:\a\b.pdf" gives
            ' "C:\a\". A path without a backslash gives "", because InStrRev returns 0. "C:\" is
            ' returned only if the call throws.
            sPath = Left(filePath, InStrRev(filePath, "\"))
        Catch ex As Exception

        End Try
        Return sPath
    End Function

    Public Shared Function Add_Trailing_BackSlash(ByVal vsRootPath As String) As String
        ' The function name serves as its own result variable. An empty input returns "\".
        Add_Trailing_BackSlash = vsRootPath
        If Right$(Add_Trailing_BackSlash, 1) <> "\" Then Add_Trailing_BackSlash = Add_Trailing_BackSlash & "\"
    End Function
    Public Shared Function Add_Trailing_Slash(ByVal vsRootPath As String) As String
        ' Same rule with a forward slash, for URL-style paths.
        Add_Trailing_Slash = vsRootPath
        If Right$(Add_Trailing_Slash, 1) <> "/" Then Add_Trailing_Slash = Add_Trailing_Slash & "/"
    End Function
End Class
