' Translates text IDs into display strings using a per-language table in an SQLite file, falling
' back through German, the original text and a caller default. The constructor and the Sprache
' setter call OpenTexte, which loads the whole TEXTE table into a DataTable. localize looks rows
' up in that table and may add or flag entries. showmode then reads or writes the message mode of
' the row that localize found last, so it must be called after localize. Import and Export
' exchange one language column with a semicolon-separated CSV file, and each change is written
' back through the adapter.
Imports System.Windows.Forms
Imports System.CodeDom
Imports Microsoft.VisualBasic
Imports System.IO
Imports System.Text
Imports System.Data
Imports Mono.Data.Sqlite


''' <summary>
''' Klasse zur Bereitstellung eines Namensbasierten Zugriffs auf Resourcen (Texte 
''' </summary>
''' <remarks>
'''  lokale Sprache wird immer aufgrund von Umgebungs-variablen erkannt
'''  Die Bereitstellung der Resourcen wird mittels eines Language abhängigen Access 
'''  Files in Form einer Key-Wert-Tablle realisiert.
''' 
''' </remarks>
Public Class clsLocalizer
    Private mytextTabelle As DataTable
    ''' <summary>
    ''' Reads and writes TEXTE; cb gives it the update commands that every da.Update call here
    ''' relies on.
    ''' </summary>
    Private da As SqliteDataAdapter
    Private con As SqliteConnection
    Private cb As SqliteCommandBuilder
    ''' <summary>
    ''' Rows matched by the most recent localize call; showmode reads and writes through this array.
    ''' </summary>
    Private aktrow() As DataRow


  ''' <summary>
  ''' Resource - File
  ''' </summary>
  ''' <remarks>ohne Extension</remarks>
    Public ResourceFile As String
    ''' <summary>
    ''' Set only after OpenTexte has filled the table; while false, localize returns the default
    ''' text without touching the table.
    ''' </summary>
    Private ResourceAvailable As Boolean = False
    Public markUsedEntry As Boolean = False
    Private mySprache As String = "de"

    ''' <summary>
    ''' isused and isnew are bit flags that are ORed into the Status column; alle is a separate mode
    ''' that Export handles by itself, not as a bit test.
    ''' </summary>
    Enum eLocalizerExportmode
        alle = 99
        isused = &H1
        isnew = &H2
    End Enum
    ''' <summary>
    ''' Festlegung wann & ob Meldungen angezeigt werden / werden sollen 
    ''' </summary>
    Enum eMessageShowmode
        ''' <summary>
        ''' Meldungen werden immer angezeig
        ''' </summary>
        always = 0
        UserSelectable = 1
        dontshow = 2
    End Enum
    Sub New(ByVal aktResourceFile As String, ByVal Sprache As String)
        ResourceFile = aktResourceFile
        ' Language codes are kept in lower case so that they match the lower-case column names.
        mySprache = Sprache.ToLower
        OpenTexte()
    End Sub

    Property Sprache() As String
        Get
            Return mySprache
        End Get
        Set(ByVal value As String)
            ' The file is reloaded only when the lower-cased language actually changes.
            If mySprache <> value.ToLower Then
                mySprache = value.ToLower
                OpenTexte()
            End If
        End Set
    End Property

    Function GetSprachen() As ArrayList
        Dim aktSprachen As New ArrayList
        Dim deORlater As Boolean = False ' sprachen ab "de" werden angezeigt 

        Try
            ' Only the columns from "de" onward count as languages, so the column order of TEXTE
            ' matters; if the table was never loaded, the exception is swallowed and the list
            ' comes back empty.
            For Each aktcol As DataColumn In mytextTabelle.Columns
                If aktcol.ColumnName = "de" Then
                    deORlater = True
                End If

                If deORlater Then
                    aktSprachen.Add(aktcol.ColumnName)
                End If
            Next
        Catch ex As Exception

        End Try
        
        Return aktSprachen
    End Function

    ''' <summary>
    ''' Festlegungen wann & ob Meldungen angezeigt werden / werden sollen 
    ''' </summary>
    Property showmode() As eMessageShowmode
        Get
            Dim aktmode As eMessageShowmode
            If Not aktrow Is Nothing Then
                ' A value is read only when the last lookup matched exactly one row; a missing or
                ' non-numeric Showmode value gives always.
                Select Case aktrow.Length
                    Case 1
                        Try
                            myShowmode = CType(CInt(aktrow(0)("Showmode")), eMessageShowmode)
                        Catch ex As ArgumentException
                            myShowmode = eMessageShowmode.always
                        Catch ex As InvalidCastException
                            myShowmode = eMessageShowmode.always
                        End Try
                    Case Else
                        myShowmode = eMessageShowmode.always
                End Select
            Else
                aktmode = eMessageShowmode.always
            End If
            Return myShowmode
        End Get
        Set(ByVal value As eMessageShowmode)
            myShowmode = value
            ' Only the first row of the last lookup is changed, and the whole table is saved right
            ' away.
            If Not aktrow Is Nothing AndAlso aktrow.Length > 0 Then
                aktrow(0)("Showmode") = value

                da.Update(mytextTabelle)
            End If
        End Set
    End Property
    Private myShowmode As eMessageShowmode

    Public Sub ResetMessages()
        ' setzt alle Messageboxen auf Anzeige 
        For Each myrow As DataRow In mytextTabelle.Rows
            Try
                ' Null becomes always, dontshow becomes UserSelectable, and the other values are
                ' left alone; the first error stops the loop, but the rows changed so far are
                ' still saved.
                If IsDBNull(myrow("ShowMode")) Then
                    myrow("Showmode") = eMessageShowmode.always
                ElseIf myrow("Showmode") = eMessageShowmode.dontshow Then
                    myrow("ShowMode") = eMessageShowmode.UserSelectable
                End If
            Catch ex As Exception
                Exit For
            End Try
        Next
        Try
            da.Update(mytextTabelle)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub OpenTexte()
        Dim DB_Path As String = ""
        If Not KonfigLokal Is Nothing Then
            ' The database is the ResourceFile name plus ".lang" in the system base path; without
            ' KonfigLokal no path is built and the missing-table message is shown.
            DB_Path = System.IO.Path.Combine(KonfigLokal.SystemBasisPfad, ResourceFile & ".lang")
        End If
        If System.IO.File.Exists(DB_Path) Then
            Try
                con = New SqliteConnection("Data Source=" & DB_Path)
                da = New SqliteDataAdapter("SELECT * FROM TEXTE", con)

                cb = New SqliteCommandBuilder(da)

                mytextTabelle = New DataTable

                ' The whole table is loaded into memory, and all later lookups run on this copy.
                da.Fill(mytextTabelle)
                ResourceAvailable = True
            Catch ex As Exception
                MsgBox("Fehler bei DB-Init: " & ResourceFile & " / " & mySprache & " / " & ex.ToString)
            End Try
        Else
            MsgBox("Resourcetable missing : <" & DB_Path & ">")
            If Not Info Is Nothing Then
                Info.log("Resourcetable missing : <" & DB_Path & ">")
            End If
        End If
    End Sub
    Public Function localize(ByVal Text As String, Optional ByVal defaultText As String = "") As String
        Dim mytext As String = ""
        If defaultText = "" Then
            defaultText = Text
        End If

        If ResourceAvailable Then
            Dim aktSprache As String
            Dim pos As Integer
            Try
                ' Columns(name) returns Nothing for an unknown language, so ColumnName throws and
                ' the lookup falls back to "de" for good.
                aktSprache = mytextTabelle.Columns(mySprache).ColumnName
            Catch ex As NullReferenceException
                mySprache = "de"
            End Try

            ' Single quotes are doubled so the ID stays a valid literal in the DataTable filter.
            aktrow = mytextTabelle.Select("ID='" & Replace(Text, "'", "''") & "'")
            Select Case aktrow.Length
                ' The fallback order is the chosen language, then "de", then "orig", then
                ' defaultText, which is the ID itself when no default was given.
                Case 1
                    If aktrow(0)(mySprache) IsNot DBNull.Value Then
                        mytext = aktrow(0)(mySprache)
                    End If


                    If mytext = "" Then
                        If aktrow(0)("de") IsNot DBNull.Value Then
                            mytext = aktrow(0)("de")
                        End If
                    End If
                    If mytext = "" Then
                        If aktrow(0)("orig") IsNot DBNull.Value Then
                            mytext = aktrow(0)("orig")
                        End If
                    End If

                    If mytext = "" Then
                        mytext = defaultText
                    End If

                    If markUsedEntry Then
                        If IsDBNull(aktrow(0)("Status")) Then
                            aktrow(0)("Status") = 0
                        End If
                        ' Status gains the isused bit, for example 2 (isnew) becomes 3, and each
                        ' such call saves the table.
                        aktrow(0)("Status") = CInt(aktrow(0)("Status")) Or eLocalizerExportmode.isused
                        da.Update(mytextTabelle)
                    End If
                ' This case covers no match and also more than one match.
                Case Else

                    ' InStrRev is 1-based and Substring is 0-based, so the text after the last dot
                    ' is taken: "frmMain.btnOK" gives pos 8 and returns "btnOK". A trailing dot
                    ' leaves nothing, so the full default is used.
                    pos = InStrRev(defaultText, ".")
                    If pos > 0 Then
                        mytext = defaultText.Substring(pos)
                        If mytext = "" Then
                            mytext = defaultText
                        End If

                    Else
                        mytext = defaultText
                    End If
                    ' Only admins add an unknown ID as a new row, keeping the shortened text as
                    ' orig and Status 3, which is isused Or isnew.
                    If aktUserlevel = eUserLevel.admin Then
                        If Text <> "" And defaultText <> "" Then
                            Dim aktrow As DataRow = mytextTabelle.NewRow
                            aktrow("ID") = Text
                            aktrow("orig") = mytext
                            aktrow("Status") = 3
                            mytextTabelle.Rows.Add(aktrow)
                            Try
                                da.Update(mytextTabelle)
                            Catch ex As Exception
                                Info.ShowFehler(ex, "ID : " & Text & " / default:  " & defaultText)
                            End Try
                        End If
                    End If
                    
            End Select
        Else
            mytext = defaultText
        End If
        ' Because of the Trim that follows, "<blank>" ends up as an empty string.
        If mytext = "<blank>" Then mytext = " "
        Return mytext.Trim()
    End Function

    Public Sub Import()
        Dim dateipfad As String = System.IO.Path.Combine(KonfigLokal.DatenBasisPfad, "Sprachfiles")
        Dim dateiname = System.IO.Path.Combine(dateipfad, ResourceFile & "_" & mySprache & ".csv")

        If File.Exists(dateiname) Then
            Dim myFilereader As New StreamReader(dateiname)
            Try
            Dim aktDatensatz As String = "" ' zeile, in der aktuell gearbeitet wird
            ' The header line is skipped. Each data line is taken as ID;orig;translation, the same
            ' layout that Export writes.
            myFilereader.ReadLine() ' erste zeile lesen 

            With mytextTabelle
                While Not myFilereader.EndOfStream
                    ' All double quotes are removed before splitting, so a quoted ID matches its
                    ' stored form; a line with fewer than three fields throws, nothing is saved,
                    ' and Finally still closes the reader.
                    aktDatensatz = myFilereader.ReadLine.Replace("""", "")
                    Dim werte() As String = aktDatensatz.Split(";"c)

                    Dim row() As DataRow = .Select("ID='" & werte(0).Replace("'", "''") & "'")
                    ' A known ID only gets its translation in the current language column; an
                    ' unknown ID becomes a new row marked isnew.
                    If row.Length = 1 Then
                        row(0)(mySprache) = werte(2).Replace("""", "")
                    Else
                        Dim aktrow As DataRow = .NewRow
                        With aktrow
                            .Item("ID") = werte(0)
                            .Item("Orig") = werte(1)
                            .Item("Status") = eLocalizerExportmode.isnew
                            .Item(mySprache) = werte(2)
                        End With
                        .Rows.Add(aktrow)
                    End If

                    
                End While
            End With
            da.Update(mytextTabelle)

            Finally
                myFilereader.Close()
            End Try
        End If

    End Sub
    Public Sub Export(ByVal exportmode As eLocalizerExportmode)
        Dim dateipfad As String = System.IO.Path.Combine(KonfigLokal.DatenBasisPfad, "Sprachfiles")
        If Not System.IO.Directory.Exists(dateipfad) Then
            System.IO.Directory.CreateDirectory(dateipfad)
        End If
        Dim aktDatensatz As String = ""
        Dim dateiname = System.IO.Path.Combine(dateipfad, ResourceFile & "_" & mySprache & ".csv")
        Dim aktfilestream As New StreamWriter(dateiname, False, Encoding.UTF8)
        Try
        With mytextTabelle

            ' The header takes its first two names from the first two table columns, while the
            ' rows use ID and orig, so those columns are expected to come first.
            aktfilestream.Write(.Columns(0).ColumnName & ";")
            aktfilestream.Write(.Columns(1).ColumnName & ";")
            aktfilestream.WriteLine(mySprache & ";")
            For Each aktrow As DataRow In .Rows
                Select Case exportmode
                    Case eLocalizerExportmode.alle
                        aktfilestream.Write(""""c & aktrow("ID") & """"c & ";")
                        aktfilestream.Write(aktrow("orig") & ";")
                        aktfilestream.WriteLine(aktrow(mySprache) & ";")
                    Case eLocalizerExportmode.isnew, eLocalizerExportmode.isused
                        If Not IsDBNull(aktrow("Status")) Then
                            ' A row is written when its Status has the requested bit set; rows
                            ' with a null Status are never written in these modes.
                            If (CInt(aktrow("Status")) And exportmode) > 0 Then
                                aktfilestream.Write(""""c & aktrow("ID") & """"c & ";")
                                aktfilestream.Write(aktrow("orig") & ";")
                                aktfilestream.WriteLine(aktrow(mySprache) & ";")
                            End If
                        End If
                End Select

                ' After each row is looked at, any non-null Status is reset to plain isused,
                ' whatever the mode, so isnew flags are cleared by the export.
                If Not IsDBNull(aktrow("Status")) Then
                    aktrow("Status") = eLocalizerExportmode.isused
                End If
            Next
        End With
        ' The Status changes are saved before the file is flushed; Finally closes the writer even
        ' if saving fails.
        da.Update(mytextTabelle)
        aktfilestream.Flush()
        Finally
            aktfilestream.Close()
        End Try
    End Sub
End Class
