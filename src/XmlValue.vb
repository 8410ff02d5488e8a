Imports System.Xml

''' <summary>
''' Each method takes a file path, and all but SetDocument take an XPath expression, so the class
''' keeps no state between calls. Failures go to MyFunc.CreateLog as an
''' "Exception,type.method,message" line and are reported through the return value rather than
''' thrown.
''' </summary>
Public Class XmlValue
    Public Sub Close()

        Finalize()

    End Sub
    ''' <summary>
    ''' Creates or overwrites the file at XmlFilePass with an XML declaration and one empty root
    ''' element named XmlElement, written as UTF-8 with tab indentation.
    ''' </summary>
    Public Function SetDocument(ByVal XmlFilePass As String, ByVal XmlElement As String) As Boolean

        Dim XmlWriterSettingsObj As XmlWriterSettings
        Dim XmlWriterObj As XmlWriter
        Dim MyFuncObj As MyFunc

        Try

            XmlWriterSettingsObj = New XmlWriterSettings()
            XmlWriterSettingsObj.Encoding = System.Text.Encoding.UTF8
            XmlWriterSettingsObj.Indent = True
            XmlWriterSettingsObj.IndentChars = ControlChars.Tab
            XmlWriterObj = XmlWriter.Create(XmlFilePass, XmlWriterSettingsObj)
            XmlWriterObj.WriteStartElement(XmlElement)
            XmlWriterObj.WriteEndElement()
            ' Closing flushes the buffered writer, so the file may not hold the root element until
            ' this runs.
            XmlWriterObj.Close()
            Return True

        Catch ex As Exception

            ' XmlWriter.Create may have thrown before the writer was assigned, so the writer is
            ' closed only if it exists.
            If XmlWriterObj IsNot Nothing Then XmlWriterObj.Close()
            MyFuncObj = New MyFunc
            MyFuncObj.CreateLog("Exception," & Me.GetType.ToString & ".SetDocument," & ex.Message, Nothing)
            MyFuncObj.Close()
            Return False

        End Try

    End Function
    ''' <summary>
    ''' Appends a new child element named XmlElement, holding the text XmlValue, under every node
    ''' matched by the XPath XmlElementPass, then saves the whole document. With no match nothing is
    ''' added, but the file is still rewritten and True is returned.
    ''' </summary>
    Public Function SetElement(ByVal XmlFilePass As String, ByVal XmlElementPass As String, ByVal XmlElement As String, ByVal XmlValue As String) As Boolean

        Dim XmlDocumentObj As XmlDocument
        Dim FileStreamObj As IO.FileStream
        Dim XmlNodeListObj As XmlNodeList
        Dim XmlNodeObj As XmlNode
        Dim XmlElementObj As XmlElement
        Dim MyFuncObj As MyFunc

        Try

            XmlDocumentObj = New XmlDocument()
            ' With no resolver, Load does not fetch external DTDs or entities.
            XmlDocumentObj.XmlResolver = Nothing
            ' FileMode.Open requires an existing file, such as one made by SetDocument; a missing
            ' file throws and the method returns False.
            FileStreamObj = New IO.FileStream(XmlFilePass, IO.FileMode.Open, IO.FileAccess.ReadWrite)
            XmlDocumentObj.Load(FileStreamObj)
            XmlNodeListObj = XmlDocumentObj.SelectNodes(XmlElementPass)
            For Each XmlNodeObj In XmlNodeListObj
                XmlElementObj = XmlDocumentObj.CreateElement(XmlElement)
                XmlNodeObj.AppendChild(XmlElementObj)
                XmlElementObj.InnerText = XmlValue
            Next
            ' The stream is released before Save reopens the same path for writing, so the save is
            ' not blocked by this method's own open handle.
            FileStreamObj.Close()
            XmlDocumentObj.Save(XmlFilePass)
            Return True

        Catch ex As Exception

            If FileStreamObj IsNot Nothing Then FileStreamObj.Close()
            MyFuncObj = New MyFunc
            MyFuncObj.CreateLog("Exception," & Me.GetType.ToString & ".SetElement," & ex.Message, Nothing)
            MyFuncObj.Close()
            Return False

        End Try

    End Function
    ''' <summary>
    ''' Replaces the text of every node matched by XmlElementPass with XmlValue, using the same
    ''' open, load, close and save order as SetElement.
    ''' </summary>
    Public Function SetValue(ByVal XmlFilePass As String, ByVal XmlElementPass As String, ByVal XmlValue As String) As Boolean

        Dim XmlDocumentObj As XmlDocument
        Dim FileStreamObj As IO.FileStream
        Dim XmlNodeListObj As XmlNodeList
        Dim XmlNodeObj As XmlNode
        Dim MyFuncObj As MyFunc

        Try

            XmlDocumentObj = New XmlDocument()
            XmlDocumentObj.XmlResolver = Nothing
            FileStreamObj = New IO.FileStream(XmlFilePass, IO.FileMode.Open, IO.FileAccess.ReadWrite)
            XmlDocumentObj.Load(FileStreamObj)
            XmlNodeListObj = XmlDocumentObj.SelectNodes(XmlElementPass)
            For Each XmlNodeObj In XmlNodeListObj
                ' On an element, setting InnerText removes all child nodes, including child
                ' elements, and leaves one text node.
                XmlNodeObj.InnerText = XmlValue
            Next
            FileStreamObj.Close()
            XmlDocumentObj.Save(XmlFilePass)
            Return True

        Catch ex As Exception

            If FileStreamObj IsNot Nothing Then FileStreamObj.Close()
            MyFuncObj = New MyFunc
            MyFuncObj.CreateLog("Exception," & Me.GetType.ToString & ".SetValue," & ex.Message, Nothing)
            MyFuncObj.Close()
            Return False

        End Try

    End Function
    ''' <summary>
    ''' Returns the text of every matched node, joined in document order by newlines. For example,
    ''' two matches holding "a" and "b" give "a" &amp; NewLine &amp; "b". The result is Nothing both
    ''' when nothing matches and on any error.
    ''' </summary>
    Public Function GetValue(ByVal XmlFilePass As String, ByVal XmlElementPass As String) As String

        Dim XmlDocumentObj As XmlDocument
        Dim XmlNodeListObj As XmlNodeList
        Dim XmlNodeObj As XmlNode
        Dim XmlValue As String
        Dim MyFuncObj As MyFunc

        Try

            XmlDocumentObj = New XmlDocument()
            XmlDocumentObj.XmlResolver = Nothing
            XmlDocumentObj.Load(XmlFilePass)
            XmlNodeListObj = XmlDocumentObj.SelectNodes(XmlElementPass)
            ' Nothing marks that no node has been read yet, so the first text gets no leading
            ' newline. An empty first text becomes "", and later texts are still prefixed with a
            ' newline.
            XmlValue = Nothing
            For Each XmlNodeObj In XmlNodeListObj
                If XmlValue Is Nothing Then
                    XmlValue = XmlNodeObj.InnerText
                Else
                    XmlValue = XmlValue & Environment.NewLine & XmlNodeObj.InnerText
                End If
            Next
            Return XmlValue

        Catch ex As Exception

            MyFuncObj = New MyFunc
            MyFuncObj.CreateLog("Exception," & Me.GetType.ToString & ".GetValue," & ex.Message, Nothing)
            MyFuncObj.Close()
            Return Nothing

        End Try

    End Function
End Class
