''' <summary>
''' Create options of this panel type: how the output folder is laid out.
''' </summary>
Public Class clsCreateOptions
    Inherits clsBaseCreateOptions

    Private myUseGroupedDirs As Boolean = False
    Private myUseIndexdFiles As Boolean = False

    ''' <summary>
    ''' Writes the output files into numbered subfolders of 100 terminal IDs each.
    ''' </summary>
    Public Property UseGroupedDirs() As Boolean
        Get
            Return myUseGroupedDirs
        End Get
        Set(ByVal Value As Boolean)
            myUseGroupedDirs = Value
        End Set
    End Property

    ''' <summary>
    ''' Writes macros, bitmaps and strings each into one indexed file instead of one file per element.
    ''' </summary>
    Public Property UseIndexdFiles() As Boolean
        Get
            Return myUseIndexdFiles
        End Get
        Set(ByVal Value As Boolean)
            myUseIndexdFiles = Value
        End Set
    End Property

End Class
