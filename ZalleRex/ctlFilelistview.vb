''' <summary>
''' A list of the files in the folder Basispfad (one of the categories of ctlObjektauswahl, named by
''' Objektlisttyp). Fill reads the folder, not its subfolders: each item shows a file name and keeps
''' the full path in Tag.
''' </summary>
Public Class ctlFilelistview
    Inherits ListView

    Private myBasispfad As String = ""
    Private myObjektlisttyp As GlobalKonstsVars.eObjektListTyp
    Private myisFilled As Boolean = False

    Public Property Basispfad() As String
        Get
            Return myBasispfad
        End Get
        Set(ByVal value As String)
            myBasispfad = value
        End Set
    End Property

    Public Property Objektlisttyp() As GlobalKonstsVars.eObjektListTyp
        Get
            Return myObjektlisttyp
        End Get
        Set(ByVal value As GlobalKonstsVars.eObjektListTyp)
            myObjektlisttyp = value
        End Set
    End Property

    ''' <summary>
    ''' True once Fill has run.
    ''' </summary>
    Public ReadOnly Property isFilled() As Boolean
        Get
            Return myisFilled
        End Get
    End Property

    ''' <summary>
    ''' Lists the files of Basispfad in name order; a folder that does not exist gives an empty list.
    ''' </summary>
    Public Sub Fill()
        BeginUpdate()
        Items.Clear()
        If Not String.IsNullOrEmpty(myBasispfad) AndAlso IO.Directory.Exists(myBasispfad) Then
            Dim dateien() As String = IO.Directory.GetFiles(myBasispfad)
            Array.Sort(dateien)
            For Each datei As String In dateien
                Items.Add(IO.Path.GetFileName(datei)).Tag = datei
            Next
        End If
        EndUpdate()
        myisFilled = True
    End Sub
End Class
