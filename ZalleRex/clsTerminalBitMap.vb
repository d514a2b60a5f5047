#Region "Option"
Option Explicit On

Imports System.IO
Imports System.Drawing
#End Region

#Region "enums"

#End Region

Public Class clsTerminalBitmap : Inherits clsTerminalElement


#Region "Enums"

    Public Enum eBildTyp
        Icon
        Bitmap
        Jpeg
        PNG
        Roomcontrol
    End Enum

#End Region


#Region "Puplic Vars"

    Public DestTyp As eBildTyp
    Public SrcTyp As eBildTyp

    Public Size As Size
    Public myRawBMPData() As Byte
    Public Transparenzfarbe As Color


#Region "properties"
    ''' <summary>
    ''' muss den reinen bildcode Enthalten welcher keine headerinformationen beinhaltet 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property RawBMPData() As Byte()
        Get
            Return myRawBMPData
        End Get
        Set(ByVal value() As Byte)
            myRawBMPData = value
        End Set
    End Property
#End Region

#End Region

#Region "new"
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Bild aus einer Datei; Text und Data halten den Dateinamen.
    ''' </summary>
    Public Sub New(ByVal Dateiname As String, ByVal Bildgroesse As Size, ByVal Typ As eBildTyp, ByVal Transparenz As Color)
        MyBase.New(Dateiname, Dateiname)
        Size = Bildgroesse
        SrcTyp = Typ
        DestTyp = Typ
        Transparenzfarbe = Transparenz
    End Sub

    ''' <summary>
    ''' Bild aus Rohdaten ohne Header (Palettenindizes).
    ''' </summary>
    Public Sub New(ByVal Rohdaten As Byte(), ByVal Name As String, ByVal Typ As eBildTyp, ByVal Transparenz As Color)
        MyBase.New(Name, "")
        RawBMPData = Rohdaten
        SrcTyp = Typ
        DestTyp = Typ
        Transparenzfarbe = Transparenz
    End Sub
#End Region

#Region "Functions"
    ''' <summary>
    ''' Geraet is late bound and must provide Basispfad, Createoptions.usegroupeddirs and myLog.
    ''' Icons are copied from the file named in Data, while Bitmap and Jpeg are written from
    ''' RawBMPData. Other types write nothing but still pick the 8bpp folder.
    ''' </summary>
    Public Sub SaveAsMTCOfile(ByVal Geraet As Object, ByVal DestPath As String)

        'Also der neue Dateiname mit Pfad
        Dim destName As String, mypath As String, srcPathname As String
        Dim activeFS As FileStream
        Dim activeBinaryWriter As BinaryWriter


        'Welcher Pfad abhängig von Rawcode Typ
        If DestTyp = eBildTyp.Icon Then
            ' The trailing backslash matters, because the group folder name is appended by
            ' plain string concatenation.
            DestPath = IO.Path.Combine(DestPath, "ICON\")
        Else
            DestPath = IO.Path.Combine(DestPath, "8bpp\")
        End If


        Select Case DestTyp
            Case eBildTyp.Icon
                'Auf einen existierenden Pfad checken wenn Relativ angegeben dann auf den Durch
                If IO.Path.IsPathRooted(Data) Then 'Absoluter Pfad geht so 
                    srcPathname = Data
                Else 'Pfad relative
                    ' A relative Data path is resolved below the device's Dateien folder.
                    srcPathname = Geraet.Basispfad & "\Dateien\" & Data
                End If


                'Also der neue Dateiname mit Pfad



                destName = TerminalID.ToString("I#000") & ".ICO"

                If Geraet.Createoptions.usegroupeddirs Then
                    ' Ids are grouped by hundreds. TerminalID 257 gives Int(2.57) = 2 and
                    ' folder "I200", ids 0 to 99 give "I000", and the file name for id 7 is
                    ' "I007.ICO".
                    mypath = DestPath & "I" & Format(Int(TerminalID / 100), "#0") & "00"
                Else
                    mypath = DestPath
                End If


                If Not Directory.Exists(mypath) Then
                    Directory.CreateDirectory(mypath)
                End If

                destName = IO.Path.Combine(mypath, destName)

                'jetzt die File kopieren
                If File.Exists(srcPathname) Then
                    'Name mit Endung speichern wenn relativangabe und existiert
                    File.Copy(srcPathname, destName, True)
                Else
                    ' A missing source file is logged under E_1003 and skipped without an
                    ' exception.
                    Geraet.myLog.log(srcPathname, "E_1003", clsLog.eLogEintragsTyp.Fehler, Nothing)
                End If


            Case eBildTyp.Bitmap, eBildTyp.Jpeg
                'vorläufig als vollen namen die Terminal ID reinschreiben
                destName = TerminalID.ToString("B#000") & ".8BP"

                If Geraet.Createoptions.usegroupeddirs Then
                    ' Same hundreds grouping as for icons, with the prefix "B".
                    mypath = DestPath & "B" & Format(Int(TerminalID / 100), "#0") & "00"
                Else
                    mypath = DestPath
                End If

                If Not Directory.Exists(mypath) Then
                    Directory.CreateDirectory(mypath)
                End If
                destName = IO.Path.Combine(mypath, destName)
                ' FileMode.Create overwrites a file with the same id.
                activeFS = New FileStream(destName, FileMode.Create)
                Try
                    activeBinaryWriter = New BinaryWriter(activeFS)

                    'Seek to the offset position 
                    activeBinaryWriter.BaseStream.Seek(0, SeekOrigin.Begin)
                    'write to file 
                    activeBinaryWriter.Write(RawBMPData)
                Finally
                    ' Closing the stream flushes the written bytes and releases the file.
                    activeFS.Close()
                End Try

        End Select

    End Sub
#End Region


End Class
