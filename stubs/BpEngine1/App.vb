' Stand-in for the host program's engine library BpEngine1: the App object that the host fills.
Public NotInheritable Class App

    ''' <summary>The host's main window, owner of every designer. The host (here the example) sets it.</summary>
    Public Shared MainForm As Form
    ''' <summary>The value that the last modal choice returned.</summary>
    Public Shared ValueReturn As String = ""
    ''' <summary>The host's clipboard of designer controls.</summary>
    Public Shared ObjectCopyPaste As Object = New Object() {}
    Public Shared ThumbnailsVisible As Boolean = False
    Public Shared IsTabletModeActive As Boolean = False
    ''' <summary>The last thing a window told the host's thumbnails.</summary>
    Public Shared ThumbnailsLastAction As AppThumbnailsActionEnum = AppThumbnailsActionEnum.None

End Class
