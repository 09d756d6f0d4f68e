' Settings are read from an XmlDocument and written through an XmlTextWriter.
Imports System.Xml


Namespace Interfaces
    Public Interface ISettings

        Sub Load(ByVal settingsXML As XmlDocument)
        Sub Save(ByVal settingsXML As XmlTextWriter)
        Sub Dispose()

    End Interface
End Namespace
