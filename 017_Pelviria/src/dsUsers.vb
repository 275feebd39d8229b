Imports System.Xml.Serialization

Partial Class dsUsers
End Class
