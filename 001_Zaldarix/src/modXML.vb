#Region "Imports(s)"

Imports System.IO
Imports System.Xml

#End Region 'Imports(s)

Module modXML

#Region "Constant"

    ''' <summary>
    ''' Both file names are appended directly to Application.StartupPath, so the leading backslash
    ''' supplies the separator; each writer and reader pair shares one constant and so addresses the
    ''' same file in the startup folder.
    ''' </summary>
    Private Const _ConfigFile As String = "\config.xml"
    Private Const _LicenseFile As String = "\license.xml"

#End Region 'Constant

#Region "Public Method(s)"

    ''' <summary>
    ''' Creates or overwrites license.xml with a single root holding two child elements, named from
    ''' the _XmlFields enum members serverip and portno, which ReadLicenseXML later finds by name.
    ''' </summary>
    Public Sub WriteLicenseXML(ByVal aServerIp As String, ByVal aPortNo As String)
        '--------------------------------------------
        ' Declaration Section
        '--------------------------------------------
        Dim cAppStartPath As String = Nothing
        Dim cRootName As String = Nothing
        Dim cElementName As String = Nothing
        '--------------------------------------------

        Try
            ' set file path and create the file
            cAppStartPath = Application.StartupPath + _LicenseFile
            'create a xml object 
            Dim xmlCreateWriter As New XmlTextWriter(cAppStartPath, System.Text.Encoding.UTF8)

            cRootName = "LicenseConfig"
            cElementName = "server"

            ' write root element and then elements
            xmlCreateWriter.WriteStartDocument(True)
            ' The second argument is a namespace URI, not a child name, so the root is written as
            ' LicenseConfig with a default namespace of "server". Children written with the same
            ' URI then need no prefix.
            xmlCreateWriter.WriteStartElement(cRootName, cElementName)
            'Server IP address
            xmlCreateWriter.WriteElementString(_XmlFields.serverip.ToString, cElementName, aServerIp)
            'Port Number
            xmlCreateWriter.WriteElementString(_XmlFields.portno.ToString, cElementName, aPortNo)

            ' WriteEndElement closes the root before WriteEndDocument, and Close is what releases
            ' the file so a later read can open it.
            xmlCreateWriter.WriteEndElement()
            xmlCreateWriter.WriteEndDocument()
            ' close xmlCreateWriter object
            xmlCreateWriter.Flush()
            xmlCreateWriter.Close()

        Catch ex As Exception
            ' The rethrown exception carries the original message and the original's
            ' InnerException but not the original exception itself, so callers always receive a
            ' plain Exception.
            Throw New Exception(ex.Message, ex.InnerException)

        Finally
            'Release variable(s)
            cAppStartPath = Nothing
            cRootName = Nothing
            cElementName = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as WriteLicenseXML for config.xml under a DbConfig root. Elements are written
    ''' as serverip, portno, dbname, userid, userpwd, which is not the parameter order;
    ''' ReadConfigXML matches by name, so the order does not matter to it.
    ''' </summary>
    Public Sub WriteConfigXML(ByVal aServer As String, ByVal aDbName As String, ByVal aUserId As String, ByVal aPwd As String, ByVal aPort As String)
        '--------------------------------------------
        ' Declaration Section
        '--------------------------------------------
        Dim cAppStartPath As String = Nothing
        Dim cRootName As String = Nothing
        Dim cElementName As String = Nothing
        '--------------------------------------------

        Try
            ' set file path and create the file
            cAppStartPath = Application.StartupPath + _ConfigFile
            'create a xml object 
            Dim xmlCreateWriter As New XmlTextWriter(cAppStartPath, System.Text.Encoding.UTF8)

            cRootName = "DbConfig"
            cElementName = "server"

            ' write root element and then elements
            xmlCreateWriter.WriteStartDocument(True)
            xmlCreateWriter.WriteStartElement(cRootName, cElementName)
            'Server IP address
            xmlCreateWriter.WriteElementString(_XmlFields.serverip.ToString, cElementName, aServer)
            'Port Number
            xmlCreateWriter.WriteElementString(_XmlFields.portno.ToString, cElementName, aPort)
            'User DataBase
            xmlCreateWriter.WriteElementString(_XmlFields.dbname.ToString, cElementName, aDbName)
            'User Id
            xmlCreateWriter.WriteElementString(_XmlFields.userid.ToString, cElementName, aUserId)
            'User Pwd
            xmlCreateWriter.WriteElementString(_XmlFields.userpwd.ToString, cElementName, aPwd)

            xmlCreateWriter.WriteEndElement()
            xmlCreateWriter.WriteEndDocument()
            ' close xmlCreateWriter object
            xmlCreateWriter.Flush()
            xmlCreateWriter.Close()

        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)

        Finally
            'Release variable(s)
            cAppStartPath = Nothing
            cRootName = Nothing
            cElementName = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns the text of the first element in license.xml whose name matches aName. It returns an
    ''' empty string when the file is absent or no element matches.
    ''' </summary>
    Public Function ReadLicenseXML(ByVal aName As String) As String
        '--------------------------------------------
        ' Declaration Section
        '--------------------------------------------
        Dim xmlReadReader As XmlTextReader = Nothing
        Dim cAppStartPath As String = Nothing
        Dim cResult As String = Nothing
        '--------------------------------------------

        Try
            cAppStartPath = Application.StartupPath + _LicenseFile
            cResult = String.Empty

            If File.Exists(cAppStartPath) Then

                'instantiate the reader
                xmlReadReader = New XmlTextReader(cAppStartPath)
                ' With no resolver, the reader does not fetch external resources such as DTDs
                ' referenced by the file.
                xmlReadReader.XmlResolver = Nothing

                Do While (xmlReadReader.Read())
                    If xmlReadReader.NodeType = XmlNodeType.Element Then
                        ' Both names are trimmed and upper-cased, so a request for " ServerIP "
                        ' matches the element serverip. The root name also takes part in the
                        ' comparison; a Nothing aName raises an exception here, which the Catch
                        ' rethrows.
                        If String.Compare(xmlReadReader.Name.Trim().ToUpper, aName.Trim().ToUpper) = 0 Then
                            ' ReadString returns the element's text up to the next markup, so on a
                            ' leaf like serverip it yields the stored address. Exit Do then stops
                            ' at the first match even if a later element shares the name.
                            cResult = xmlReadReader.ReadString()
                            Exit Do
                        End If
                    End If
                Loop

            End If

            Return cResult

        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)

        Finally
            'Release variable(s)
            cAppStartPath = Nothing
            ' Clearing cResult here does not change what the caller gets, because the Return value
            ' was already taken before Finally runs.
            cResult = Nothing
            ' The reader is closed on every path out of the Try, including the early Exit Do and a
            ' thrown exception; it stays Nothing when the file did not exist.
            If (Not xmlReadReader Is Nothing) Then
                xmlReadReader.Close()
                xmlReadReader = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Same lookup as ReadLicenseXML, run against config.xml, so the keys available are the five
    ''' element names written by WriteConfigXML.
    ''' </summary>
    Public Function ReadConfigXML(ByVal aName As String) As String
        '--------------------------------------------
        ' Declaration Section
        '--------------------------------------------
        Dim xmlReadReader As XmlTextReader = Nothing
        Dim cAppStartPath As String = Nothing
        Dim cResult As String = Nothing
        '--------------------------------------------

        Try
            cAppStartPath = Application.StartupPath + _ConfigFile
            cResult = String.Empty

            If File.Exists(cAppStartPath) Then

                'instantiate the reader
                xmlReadReader = New XmlTextReader(cAppStartPath)
                xmlReadReader.XmlResolver = Nothing

                Do While (xmlReadReader.Read())
                    If xmlReadReader.NodeType = XmlNodeType.Element Then
                        If String.Compare(xmlReadReader.Name.Trim().ToUpper, aName.Trim().ToUpper) = 0 Then
                            cResult = xmlReadReader.ReadString()
                            Exit Do
                        End If
                    End If
                Loop

            End If

            Return cResult

        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)

        Finally
            'Release variable(s)
            cAppStartPath = Nothing
            cResult = Nothing
            If (Not xmlReadReader Is Nothing) Then
                xmlReadReader.Close()
                xmlReadReader = Nothing
            End If
        End Try
    End Function

#End Region 'Public Method(s)

End Module
