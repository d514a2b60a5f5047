' Turns a configured e-mail into one text command: an "E:" prefix followed by Lf-separated header
' lines and the body. The recipient, subject and body are set through the properties. The sender
' address, SMTP server and any login data come from the mail server of the device that owns the
' parent control command. validate and toXMLDoc report and summarise the same fields.
Imports System.Xml
Imports System.ComponentModel
Imports System.Drawing.Design

<Serializable()> Public Class clsDALRETROSendEmail
    Inherits clsKommando


#Region "Variable"
    ''' <summary>
    ''' Default sender, readable and writable through Von; CreateBefehl does not use it and writes
    ''' the mail server's address instead.
    ''' </summary>
    Private myFrom As String = "DALRETRO015C"
    Private myTo As String = ""
    Private myBody As String = ""
    Private mySubject As String = "Infomessage"


#End Region

#Region "Methoden"
    Public Sub New()
        MyBase.New()
        FillVisiblePropsListe()
    End Sub

    ''' <summary>
    ''' Without a parent, only "E:" is returned. With one, e.g. To "a@b", Subject "Infomessage",
    ''' Body "Hi" and no login, the result is "E:To:a@b" Lf "From:&lt;server address&gt;" Lf
    ''' "Subject:Infomessage" Lf "SMTPServer:&lt;server&gt;" Lf "Body:Hi". The body comes last and
    ''' gets no trailing Lf.
    ''' </summary>
    Public Overrides Function CreateBefehl() As String
        Dim tmpMailserver As clsMailserver
        Dim ret As String = "E:"
        Dim tmpauth As clsMailserver.eMailAuthentication
        If Not myParent Is Nothing Then
            tmpMailserver = CType(myParent, clsSteuerbefehl).Device.mailserver
            ret &= "To:" & myTo & ControlChars.Lf
            ret &= "From:" & tmpMailserver.Mailadresse & ControlChars.Lf
            ret &= "Subject:" & mySubject & ControlChars.Lf
            ret &= "SMTPServer:" & tmpMailserver.SMTPServer & ControlChars.Lf
            tmpauth = tmpMailserver.Authentication
            ' Credential lines are written only when the authentication mode is Login and the
            ' server's Authentifizierung flag is also set. Every other mode writes no credentials.
            Select Case tmpauth
                Case ZalleRex.clsMailserver.eMailAuthentication.Login
                    If tmpMailserver.Authentifizierung Then
                        ret &= "Authenticate:1" & ControlChars.Lf
                        ' CStr on the enum writes its numeric value, not its name.
                        ret &= "Authentication:" & CStr(tmpMailserver.Authentication) & ControlChars.Lf
                        ret &= "Username:" & tmpMailserver.Username & ControlChars.Lf
                        ret &= "Password:" & tmpMailserver.Password & ControlChars.Lf
                    End If
                Case Else
            End Select
            ret &= "Body:" & myBody
        End If
        Return ret
    End Function

    Public Overrides Sub FillVisiblePropsListe()
        myVisibleProps.Clear()
    End Sub
#End Region

#Region "Eigenschaften"
    Public Property Von() As String
        Get
            Return myFrom
        End Get
        Set(ByVal Value As String)
            myFrom = Value
        End Set
    End Property

    Public Property An() As String
        Get
            Return (myTo)
        End Get

        Set(ByVal Value As String)
            myTo = Value
        End Set
    End Property

    Public Property Betreff() As String
        Get
            Return (mySubject)
        End Get
        Set(ByVal Value As String)
            mySubject = Value
        End Set
    End Property


    <Editor(GetType(clsTextEditor), GetType(UITypeEditor))> _
    Public Property Emailtext() As String
        Get
            Return myBody
        End Get
        Set(ByVal Value As String)
            myBody = Value
        End Set
    End Property

#End Region

#Region "überladene Methoden"
    ''' <summary>
    ''' The two checks are independent, so both warnings can be logged. Their results are combined
    ''' with Or into the flag value.
    ''' </summary>
    Public Overrides Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult
        Dim ValidRes As GlobalKonstsVars.eValidateResult = GlobalKonstsVars.eValidateResult.ok
        Dim Properties As ComponentModel.PropertyDescriptorCollection
        Dim TmpTC As New clsTC_Custom
        ' Property descriptors come from the custom type converter, so the log shows each
        ' property's display name rather than its code name.
        Properties = TmpTC.GetProperties(Nothing, Me, Nothing)
        If myTo = "" Then
            aktlog.log(Properties.Item("An").DisplayName, "M_1129", clsLog.eLogEintragsTyp.Warnung, Me)
            ValidRes = ValidRes Or GlobalKonstsVars.eValidateResult.Warnung
        End If

        If mySubject = "" Then
            aktlog.log(Properties.Item("Betreff").DisplayName, "M_1129", clsLog.eLogEintragsTyp.Warnung, Me)
            ValidRes = ValidRes Or GlobalKonstsVars.eValidateResult.Warnung
        End If

        TmpTC = Nothing
        Properties = Nothing
        Return ValidRes
    End Function

    ''' <summary>
    ''' Knoten is ByRef, so a caller that passes Nothing gets back the newly created "Kommando"
    ''' element.
    ''' </summary>
    Public Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode

        If Knoten Is Nothing Then
            Knoten = XMLDoc.CreateElement("Kommando")
        End If

        Knoten.InnerText = myTo & " / " & mySubject
        Return Knoten
    End Function
#End Region
End Class
