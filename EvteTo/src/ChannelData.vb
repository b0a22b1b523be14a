' The address prefix, template and byte limit that LoadGrid copies onto items of a known channel.
Friend Class ChannelData
    Public ReadOnly Prefix, Template As String
    Public ReadOnly Limit As Integer
    Public Sub New(ByVal channelName As String, ByVal channelPrefix As String, ByVal channelTemplate As String, ByVal channelLimit As Integer)
        Prefix = channelPrefix
        Template = channelTemplate
        Limit = channelLimit
    End Sub
End Class
