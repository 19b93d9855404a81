' Settings kept in one XML file, Settings.xml, beside the program. A path such as "Settings/CitNum"
' names nested elements: <Settings><CitNum>...</CitNum></Settings>.
Imports System.Globalization
Imports System.Xml

Namespace QuickNDirtyXML

    Public Class Settings

        ' Each call reads the file anew and each write saves at once.
        Private ReadOnly m_FileName As String = System.IO.Path.Combine(Application.StartupPath, "Settings.xml")

        ''' <summary>
        ''' Returns the text stored under path, or defaultValue as given when there is none.
        ''' The caller's implicit conversion turns the text back into a Boolean, Integer or Date.
        ''' </summary>
        Public Function GetSetting(ByVal path As String, ByVal defaultValue As Object) As Object
            Dim node As XmlNode = FindNode(LoadDocument(), path, False)
            If node Is Nothing Then
                Return defaultValue
            End If
            Return node.InnerText
        End Function

        ''' <summary>
        ''' Stores value under path and saves the file. Missing elements (and the file) are created.
        ''' </summary>
        Public Sub PutSetting(ByVal path As String, ByVal value As Object)
            Dim doc As XmlDocument = LoadDocument()
            Dim element As XmlElement = DirectCast(FindNode(doc, path, True), XmlElement)
            element.InnerText = ToText(value)
            If element.InnerText = "" Then
                element.IsEmpty = True
            End If
            doc.Save(m_FileName)
        End Sub

        Private Function LoadDocument() As XmlDocument
            Dim doc As New XmlDocument
            If System.IO.File.Exists(m_FileName) Then
                doc.Load(m_FileName)
            End If
            Return doc
        End Function

        Private Shared Function FindNode(ByVal doc As XmlDocument, ByVal path As String, ByVal create As Boolean) As XmlNode
            Dim parent As XmlNode = doc
            For Each name As String In path.Split("/"c)
                Dim child As XmlNode = Nothing
                For Each candidate As XmlNode In parent.ChildNodes
                    If candidate.NodeType = XmlNodeType.Element AndAlso candidate.Name = name Then
                        child = candidate
                        Exit For
                    End If
                Next
                If child Is Nothing Then
                    If Not create Then
                        Return Nothing
                    End If
                    child = parent.AppendChild(doc.CreateElement(name))
                End If
                parent = child
            Next
            Return parent
        End Function

        ' Booleans become "True"/"False", numbers and dates culture-invariant text that VB's
        ' conversions read back in any culture.
        Private Shared Function ToText(ByVal value As Object) As String
            If value Is Nothing Then
                Return ""
            ElseIf TypeOf value Is Date Then
                Return DirectCast(value, Date).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
            ElseIf TypeOf value Is IFormattable Then
                Return DirectCast(value, IFormattable).ToString(Nothing, CultureInfo.InvariantCulture)
            End If
            Return value.ToString()
        End Function

    End Class

End Namespace
