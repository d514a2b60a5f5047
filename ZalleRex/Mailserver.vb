''' <summary>
''' Holds the SMTP settings used for sending mail: server, sender address and an optional login.
''' validate reports each empty required value as a warning. The two authentication properties
''' rebuild a list of property names in their setters, and the constructor builds it once from the
''' defaults, so the list follows the current authentication choice after any of these calls. The
''' server, address, username and password setters store their values without touching that list.
''' </summary>
<Serializable(), System.ComponentModel.TypeConverterAttribute(GetType(clsTC_Custom))> _
    Public Class clsMailserver
    Implements Interfaces.iBEvalidateable


#Region "Attribute"
    Private mySMTPServer As String = ""   'SMTP Server
    Private myUsername As String = ""
    Private myPassword As String = ""
    Private myFrom As String = ""
#End Region

    Private myAuthenticate As Boolean = True
    Private myAuthentication As eMailAuthentication = eMailAuthentication.Login
    ''' <summary>
    ''' Names of properties, rebuilt by FillVisiblePropsListe; with the defaults (authentication on,
    ''' Login) it holds Authentication, Username and Password.
    ''' </summary>
    Private myvisibleprops As New ArrayList

    Public Sub New()
        FillVisiblePropsListe()
    End Sub
#Region "Properties"

    '####################################################
    <System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
    Property Authentifizierung() As Boolean
        Get
            Return myAuthenticate
        End Get
        Set(ByVal Value As Boolean)
            myAuthenticate = Value
            ' Turning authentication off empties the list, so Authentication, Username and
            ' Password drop out together; turning it on brings them back according to the current
            ' mode.
            FillVisiblePropsListe()
        End Set
    End Property

    '####################################################
    <System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All), _
                                    BE_Attribute.ContextdependingAttribute(), _
                                    BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.admin)> _
                                        Public Property Authentication() As eMailAuthentication
        Get
            Return myAuthentication
        End Get
        Set(ByVal Value As eMailAuthentication)
            myAuthentication = Value
            ' Switching to none leaves only Authentication in the list; switching back to Login
            ' adds the two credential names again.
            FillVisiblePropsListe()
        End Set
    End Property

    '####################################################
    Public Property SMTPServer() As String
        Get
            Return mySMTPServer
        End Get
        Set(ByVal Value As String)
            mySMTPServer = Value
        End Set
    End Property
    '####################################################
    Public Property Mailadresse() As String
        Get
            Return myFrom
        End Get
        Set(ByVal Value As String)
            myFrom = Value
        End Set
    End Property

    '####################################################
    <BE_Attribute.ContextdependingAttribute()> _
    Public Property Username() As String
        Get
            Return myUsername
        End Get
        Set(ByVal Value As String)
            myUsername = Value
        End Set
    End Property

    '####################################################
    <BE_Attribute.ContextdependingAttribute()> _
        Public Property Password() As String
        Get
            Return myPassword
        End Get
        Set(ByVal Value As String)
            myPassword = Value
        End Set
    End Property


#End Region

    Enum eMailAuthentication
        none
        Login
    End Enum

    ''' <summary>
    ''' With an empty server the result is "Email ()".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return "Email (" & mySMTPServer & ")"
    End Function

    ''' <summary>
    ''' Starts at ok and ORs in Warnung for each missing value, so one or two gaps give the same
    ''' result; each gap still writes its own log entry, keyed by the property name, with the same
    ''' message key.
    ''' </summary>
    Public Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult Implements Interfaces.iBEvalidateable.validate
        Dim myResult As GlobalKonstsVars.eValidateResult = GlobalKonstsVars.eValidateResult.ok
        If myFrom = "" Then
            aktlog.log("Mailadresse", "M_1129", clsLog.eLogEintragsTyp.Warnung, Me)
            myResult = myResult Or GlobalKonstsVars.eValidateResult.Warnung
        End If
        If mySMTPServer = "" Then
            aktlog.log("SMTPServer", "M_1129", clsLog.eLogEintragsTyp.Warnung, Me)
            myResult = myResult Or GlobalKonstsVars.eValidateResult.Warnung
        End If
        Return myResult
    End Function
    '################################################################

    Public Sub FillVisiblePropsListe()
        With myvisibleprops
            ' Clearing first means repeated calls rebuild the list instead of adding duplicate
            ' names.
            .Clear()
            If myAuthenticate = True Then
                .Add("Authentication")
                Select Case myAuthentication

                    ' Only Login needs credentials; eMailAuthentication.none adds nothing beyond
                    ' Authentication.
                    Case eMailAuthentication.Login
                        .Add("Username")
                        .Add("Password")
                End Select
            End If
        End With
    End Sub

    '###########################################################################
    <System.Xml.Serialization.XmlIgnore(), System.ComponentModel.Browsable(False), _
           BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.admin)> _
    Public Property VisibleProps() As ArrayList
        Get
            Return myvisibleprops
        End Get
        Set(ByVal Value As ArrayList)
            ' A list assigned here stays in place until one of the authentication setters or
            ' FillVisiblePropsListe runs again.
            myvisibleprops = Value
        End Set
    End Property
    '###########################################################################
End Class
