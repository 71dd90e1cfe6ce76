Namespace WebDav
    ''' <summary>
    ''' An item kept as a file in an Exchange 2003 store folder. FileName is the last part of the
    ''' item's URL inside its folder, for example "C001_12.eml".
    ''' </summary>
    Public Interface IWebDavItem
        Property FileName() As String
    End Interface
End Namespace
