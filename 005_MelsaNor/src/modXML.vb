Imports System.Xml

Module modXML
    ''' <summary>
    ''' Scans the file for the first element whose name matches szNode without regard to case. It
    ''' returns the value of the node read right after that start tag, or szDefault if no element
    ''' matches. Parse errors propagate, and the reader is closed in Finally either way.
    ''' </summary>
    Public Function ReadXMLSetting(ByVal szFileName As String, ByVal szNode As String, ByVal szDefault As String) As String
        Dim objReader As XmlTextReader = Nothing

        Try
            objReader = New XmlTextReader(szFileName)
            ' With no resolver, external DTDs and entities are not fetched.
            objReader.XmlResolver = Nothing
            objReader.WhitespaceHandling = Xml.WhitespaceHandling.All
            ' Parse the XML and return the text within the matching element.
            Do While objReader.Read
                If objReader.NodeType = XmlNodeType.Element Then
                    If LCase(objReader.Name) = LCase(szNode) Then
                        ' Because all whitespace is kept, whitespace between the start tag and its
                        ' text would be returned in place of the text.
                        If objReader.Read Then
                            Return objReader.Value
                        End If
                    End If
                End If
            Loop
            Return szDefault
        Finally
            If Not objReader Is Nothing Then
                objReader.Close()
            End If
        End Try


    End Function

    ''' <summary>
    ''' Loads szFileName, selects nodes named "my.invisible" at any depth, and saves the document
    ''' back to the same file, returning True. Load and save errors propagate to the caller, since
    ''' there is no Catch.
    ''' </summary>
    Public Function WriteXMLSetting(ByVal szFileName As String, ByVal szNode As String, ByVal szValue As String)
        Dim xmlDoc As XmlDocument
        Dim xnXMLNode As XmlNode
        Dim xmlNodeList As XmlNodeList
        Try
            xmlDoc = New XmlDocument()
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(szFileName)
            xmlNodeList = xmlDoc.SelectNodes("//my.invisible")
            For Each xnXMLNode In xmlNodeList
                If Not xnXMLNode Is Nothing Then
                End If
            Next
            xmlDoc.PreserveWhitespace = True
            xmlDoc.Save(szFileName)
            Return True
        Finally
        End Try
    End Function
End Module
