''' <summary>
''' Shared helpers for starting processes, copying text to the clipboard, reading and rewriting
''' simple key=value files, and finding the executable's folder and name. Several helpers store a
''' failure message in the shared error_description instead of throwing, and callers clear it before
''' a call and read it afterwards. The ini helpers swallow errors and signal them only through an
''' empty result or False. The nested classes inherit other helper classes so their members can be
''' reached through Class_h.
''' </summary>
Public Class Class_h

    ''' <summary>
    ''' Holds one message for the whole process, so each failure overwrites the previous text.
    ''' </summary>
    Public Shared error_description_value As String

    Public Shared Property error_description As String
        Get
            Return error_description_value
        End Get
        Set(value As String)
            error_description_value = value
        End Set
    End Property

    ''' <summary>
    ''' Passes the whole string to Process.Start. It returns True once the process has started; on
    ''' failure it returns False and records the message.
    ''' </summary>
    Public Shared Function shell_run_short(ByVal xprogramm As String,
                                ByVal xsilent As Boolean, ByVal xcaption As String) As Boolean
        shell_run_short = False

        Try
            Process.Start(xprogramm)
            shell_run_short = True
        Catch ex As Exception
            error_description = Err.Description
        End Try

    End Function
    Public Shared Sub clipboard_copy_text(ByVal xtext As String)

        Try
            Clipboard.Clear()
            Clipboard.SetText(xtext)
        Catch ex As Exception
            error_description = Err.Description
        End Try
    End Sub
    ''' <summary>
    ''' Returns the exit code when xWaitForExit is set. Without waiting, the process is usually
    ''' still running, so reading ExitCode throws and the result is 0. If the start fails, the
    ''' result also stays 0, the message is recorded, and a box is shown unless xsilent is set.
    ''' </summary>
    Public Shared Function shell_run(ByVal xprogramm As String, ByVal xarguments As String,
                                     ByVal xworkingdirectory As String,
                                     ByVal xWaitForExit As Boolean,
                                     ByVal xsilent As Boolean, ByVal xcaption As String) As Integer
        Try
            Dim p As New Process
            p.StartInfo.FileName = xprogramm
            p.StartInfo.Arguments = xarguments
            p.StartInfo.WorkingDirectory = xworkingdirectory
            p.Start()
            If xWaitForExit Then p.WaitForExit()
            Try
                shell_run = p.ExitCode
            Catch ex As Exception
                shell_run = 0
            End Try
            p.Dispose()
        Catch ex As Exception
            If Not xsilent Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, vcaption)
            End If
            error_description = Err.Description
        End Try
    End Function
    ''' <summary>
    ''' Returns the value of the first line that begins with the key, ignoring case. The key is
    ''' matched as a prefix of the line, and "" is returned when the file is missing or nothing
    ''' matches. For example, key "Server" and the line "server = SQL1" yield "SQL1": the rest of
    ''' the line is trimmed, one leading "=" is dropped, and the result is trimmed again.
    ''' </summary>
    Public Shared Function ini_einlesen(ByVal xdatei As String, ByVal xeintrag As String) As String

        ini_einlesen = ""
        Try
            Dim xline As String
            Dim fs As New IO.FileStream(xdatei, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
            Dim sr As New IO.StreamReader(fs, System.Text.Encoding.Default)
            xeintrag = LCase(xeintrag)
            While (sr.Peek() <> -1)
                xline = sr.ReadLine()
                If LCase(Left(xline, Len(xeintrag))) = xeintrag Then
                    xline = Mid(xline, Len(xeintrag) + 1)
                    xline = Trim(xline)
                    If Left(xline, 1) = "=" Then xline = Mid(xline, 2)
                    xline = Trim(xline)
                    ini_einlesen = xline
                    sr.Close()
                    fs.Close()
                    Exit Function
                End If
            End While
            sr.Close()
            fs.Close()
        Catch ex As Exception
        End Try
    End Function
    Public Shared Function programm_verzeichnis() As String
        Dim xpfad As String
        xpfad = Application.ExecutablePath
        ' Keeps everything up to and including the last backslash, so "C:\Tools\app.exe" gives
        ' "C:\Tools\".
        programm_verzeichnis = Left(xpfad, InStrRev(xpfad, "\"))
    End Function
    Public Shared Function programm_datei() As String
        programm_datei = ""
        Try
            ' Any exception leaves the result as "".
            programm_datei = class_h_file.filename_without_extension_get(Application.ExecutablePath)
        Catch ex As Exception
        End Try

    End Function
    ''' <summary>
    ''' Rewrites the whole file as key=value lines with keys and values lowercased, setting the
    ''' entry xeintrag to xwert_neu. Lines without "=" are dropped.
    ''' </summary>
    Public Shared Function ini_schreiben(ByVal xdatei As String, ByVal xeintrag As String, ByVal xwert_neu As String) As Boolean

        ini_schreiben = False
        Dim xname As String = ""
        Try
            Dim xline As String
            Dim fs As New IO.FileStream(xdatei, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
            Dim sr As New IO.StreamReader(fs, System.Text.Encoding.Default)
            xeintrag = LCase(xeintrag)
            Dim xml_doc As New Xml.XmlDocument
            Dim xml_root As Xml.XmlNode
            Dim xml_attribute As Xml.XmlNode
            Dim xeintrag_gefunden As Boolean = False
            ' The element serves only as an ordered collection of attributes keyed by entry name.
            ' Its own name is never written to the file.
            xml_root = xml_doc.CreateNode(Xml.XmlNodeType.Element, "ScheissXML", "")

            Dim xpos As Integer
            While (sr.Peek() <> -1)
                xline = sr.ReadLine()
                ' Each line is split at the first "=", so a value may itself contain "=".
                xpos = InStr(xline, "=")
                If xpos > 0 Then
                    xname = LCase(Trim(Left(xline, xpos - 1)))
                    ' An entry name that is not a valid XML name makes CreateNode throw. The
                    ' function then returns False before the file has been opened for writing.
                    xml_attribute = xml_doc.CreateNode(Xml.XmlNodeType.Attribute, xname, "")
                    If xname = xeintrag Then
                        xname = xwert_neu
                        xeintrag_gefunden = True
                    Else
                        xname = Mid(xline, xpos + 1)
                    End If
                    xml_attribute.Value = xname
                    ' Appending an attribute whose name is already present removes the earlier
                    ' one, so for duplicate keys only the last line survives, placed at the end.
                    xml_root.Attributes.Append(xml_attribute)
                End If
            End While
            ' A key that is not in the file yet is added as the last line.
            If xeintrag_gefunden = False Then
                xml_attribute = xml_doc.CreateNode(Xml.XmlNodeType.Attribute, xeintrag, "")
                xml_attribute.Value = xwert_neu
                xml_root.Attributes.Append(xml_attribute)
            End If
            xml_doc.AppendChild(xml_root)
            sr.Close()
            fs.Close()
            ' FileMode.Create truncates the file. This happens only after the whole input has been
            ' read and the reader closed.
            fs = New IO.FileStream(xdatei, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.Write)
            Dim sw As New IO.StreamWriter(fs, System.Text.Encoding.Default)
            For xpos = 0 To xml_doc.FirstChild.Attributes.Count - 1
                xline = LCase(xml_doc.FirstChild.Attributes(xpos).Name.ToString)
                xline = xline & "="
                xline = xline & LCase(xml_doc.FirstChild.Attributes(xpos).InnerText.ToString)
                sw.WriteLine(xline)
            Next
            sw.Close()
            fs.Close()
            ini_schreiben = True
            Exit Function

        Catch ex As Exception
        End Try
    End Function


    ''' <summary>
    ''' Each nested class only inherits a helper class, so its members are reachable under a name
    ''' inside Class_h.
    ''' </summary>
    Class file
        Inherits class_h_file
    End Class

    Class printer
        Inherits Class_h_print
    End Class

    Class Datum
        Inherits h_datum
    End Class

    Class Form
        Inherits Class_h_Form
    End Class

    Class directory
        Inherits class_h_directory
    End Class
    ''' <summary>
    ''' class for internet functions
    ''' </summary>
    Class internet
        Inherits Class_h_internet
    End Class
    ''' <summary>
    ''' Class for environment functions
    ''' </summary>
    Class environment
        Inherits Class_h_environment
    End Class
    ''' <summary>
    ''' Class for Logfile
    ''' </summary>
    Class log
        Inherits Class_h_log
    End Class
    Class db
        Inherits class_h_db
    End Class


End Class
