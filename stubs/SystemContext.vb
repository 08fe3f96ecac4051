' Stand-in for the target program's own configuration, connection and utility libraries
' (jp.jp_post.LabelPrintClient.Z01I01V01 and Byd.Utility), which can't be had.
Imports System.Xml

Namespace jp.jp_post.LabelPrintClient.Z01I01V01.Configuration

    ''' <summary>
    ''' The values of the program's copy of the target's Settings.xml (root SysSettings).
    ''' </summary>
    Public Class SystemInfo
        Public AccessProvider As String = ""
        Public AccessEngine As String = ""
        Public AccessInstanceStatus As String = ""
        Public AccessFile As String = ""
        Public AccessPassword As String = ""
        Public SqlServerProvider As String = ""
        Public SqlServerInstanceStatus As String = ""
        Public SQLType As Integer = 0
    End Class

    Public Class SystemContext

        Public Shared Property SysInfo As New SystemInfo

        ''' <summary>
        ''' Reads [program folder]\Configuration\Settings.xml; a missing file leaves empty values
        ''' and SQLType 0.
        ''' </summary>
        Public Shared Sub Initialize()
            Dim info As New SystemInfo
            Dim file As String = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Configuration", "Settings.xml")
            If System.IO.File.Exists(file) Then
                Dim xdoc As New XmlDocument
                xdoc.XmlResolver = Nothing
                xdoc.Load(file)
                For Each node As XmlNode In xdoc.SelectNodes("/SysSettings/*")
                    Select Case node.Name
                        Case "AccessProvider" : info.AccessProvider = node.InnerText
                        Case "AccessEngine" : info.AccessEngine = node.InnerText
                        Case "AccessInstanceStatus" : info.AccessInstanceStatus = node.InnerText
                        Case "AccessFile" : info.AccessFile = node.InnerText
                        Case "AccessPassword" : info.AccessPassword = node.InnerText
                        Case "SqlServerProvider" : info.SqlServerProvider = node.InnerText
                        Case "SqlServerInstanceStatus" : info.SqlServerInstanceStatus = node.InnerText
                        Case "SQLType" : Integer.TryParse(node.InnerText, info.SQLType)
                    End Select
                Next
            End If
            SysInfo = info
        End Sub
    End Class

End Namespace

Namespace jp.jp_post.LabelPrintClient.Z01I01V01.Connection

    ''' <summary>
    ''' Selects the database kind for the statements that follow.
    ''' </summary>
    Public Class ConnectionUtility
        Public Shared Sub SetAccessProperty()
            Configuration.SystemContext.SysInfo.SQLType = 0
        End Sub

        Public Shared Sub SetSqlServerProperty()
            Configuration.SystemContext.SysInfo.SQLType = 1
        End Sub
    End Class

End Namespace

Namespace Byd.Utility

    Public Class Core
        Public Shared Function ReplaceNullValueAsString(ByVal value As Object, ByVal defaultValue As String) As String
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return defaultValue
            Return value.ToString()
        End Function
    End Class

End Namespace
