Imports System.IO
Imports System.Xml

Namespace Utilities

    ''' <summary>
    ''' Keeps the main window's open connections in Lastconnection.xml beside the program, so the
    ''' next start opens them again.
    ''' </summary>
    Public Class LastConnection

        Private Shared ReadOnly Property XMLfilepath() As String
            Get
                Return Path.Combine(Application.StartupPath, "Lastconnection.xml")
            End Get
        End Property

        ''' <summary>Writes list over whatever the file held.</summary>
        Public Sub SaveLastConnections(ByVal list As List(Of Connection))
            Dim settings As New XmlWriterSettings
            settings.Indent = True
            Using xw As XmlWriter = XmlWriter.Create(XMLfilepath, settings)
                xw.WriteStartElement("LastConnections")
                For Each aConnection As Connection In list
                    xw.WriteStartElement("Connection")
                    xw.WriteElementString("Server", aConnection.Server)
                    xw.WriteElementString("User", aConnection.User)
                    xw.WriteElementString("Pass", aConnection.Pass)
                    xw.WriteEndElement()
                Next
                xw.WriteEndElement()
            End Using
        End Sub

        ''' <summary>The connections in the file, in the order they were saved; none when there is no file.</summary>
        Public Shared Function GetLastConnections() As List(Of Connection)
            Dim list As New List(Of Connection)
            If File.Exists(XMLfilepath) Then
                Dim doc As New XmlDocument
                doc.XmlResolver = Nothing
                doc.Load(XMLfilepath)
                For Each node As XmlNode In doc.SelectNodes("/LastConnections/Connection")
                    list.Add(New Connection(node("Server").InnerText, node("User").InnerText, node("Pass").InnerText))
                Next
            End If
            Return list
        End Function

    End Class

End Namespace
