' Gives an object a minimal design-time site that offers a menu command service, so the designer
' verbs held in myverbs can be reached by code that asks the site for IMenuCommandService. The
' class acts as its own component, site and service: Site and Component return Me, and GetService
' returns Me for that one service type. The add and remove members of the service do nothing. The
' verb list is therefore filled only by the constructor or by code that writes to myverbs
' directly.
Option Strict On
Option Explicit On 

Imports System
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms.Panel
Imports System.Windows.Forms

Public Class clsVerbsHelper
    Implements ISite, System.ComponentModel.IComponent, IMenuCommandService

    ''' <summary>
    ''' Subclasses and code in the same assembly can reach this collection, and Verbs returns this
    ''' same instance rather than a copy.
    ''' </summary>
    Protected Friend myverbs As DesignerVerbCollection

#Region "Properties"

    ReadOnly Property Component() As System.ComponentModel.IComponent Implements ISite.Component
        Get
            Return Me
        End Get
    End Property

    ReadOnly Property Container() As System.ComponentModel.IContainer Implements ISite.Container
        Get
            ' Each read creates a new, empty Container, so two reads never return the same
            ' instance.
            Return New System.ComponentModel.Container
        End Get
    End Property

    ReadOnly Property DesignMode() As Boolean Implements ISite.DesignMode
        Get
            Return False
        End Get
    End Property

    Public Property Name() As String Implements ISite.Name
        Get
            ' MyBase is Object here, so the name is the type's full name, and any name that is
            ' assigned is discarded.
            Return MyBase.ToString
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ''' <summary>
    ''' The setter ignores its value, so the site cannot be replaced.
    ''' </summary>
    Public Property Site() As ISite Implements System.ComponentModel.IComponent.Site
        Get
            Return Me
        End Get
        Set(ByVal Value As ISite)

        End Set
    End Property
#End Region

#Region "Methods"

    Public Function GetService(ByVal serviceType As System.Type) As Object Implements System.IServiceProvider.GetService
        If serviceType Is GetType(IMenuCommandService) Then
            Return Me
        Else
            ' Every service other than IMenuCommandService yields Nothing.
            Return Nothing
        End If
    End Function

    Public Event Disposed As System.EventHandler Implements System.ComponentModel.IComponent.Disposed

    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' Only raises Disposed; the verbs stay in place.
        RaiseEvent Disposed(Me, EventArgs.Empty)
    End Sub

#Region " IMenuCommandService Members "


#End Region

    Public Sub AddCommand(ByVal command As System.ComponentModel.Design.MenuCommand) Implements IMenuCommandService.AddCommand

    End Sub

    ''' <summary>
    ''' Does not add to myverbs, so verbs passed here never appear in Verbs.
    ''' </summary>
    Public Sub AddVerb(ByVal verb As System.ComponentModel.Design.DesignerVerb) Implements IMenuCommandService.AddVerb
     
    End Sub

    ''' <summary>
    ''' No commands are ever stored, so lookups always fail and GlobalInvoke always reports false.
    ''' </summary>
    Public Function FindCommand(ByVal commandID As System.ComponentModel.Design.CommandID) As System.ComponentModel.Design.MenuCommand Implements IMenuCommandService.FindCommand
        Return Nothing
    End Function

    Public Function GlobalInvoke(ByVal commandID As System.ComponentModel.Design.CommandID) As Boolean Implements IMenuCommandService.GlobalInvoke
        Return False
    End Function

    Public Sub RemoveCommand(ByVal command As System.ComponentModel.Design.MenuCommand) Implements IMenuCommandService.RemoveCommand

    End Sub

    Public Sub RemoveVerb(ByVal verb As System.ComponentModel.Design.DesignerVerb) Implements IMenuCommandService.RemoveVerb
     
    End Sub

    Public Sub ShowContextMenu(ByVal menuID As System.ComponentModel.Design.CommandID, ByVal x As Integer, ByVal y As Integer) Implements IMenuCommandService.ShowContextMenu

    End Sub


#End Region

#Region "Events"

    Public ReadOnly Property Verbs() As DesignerVerbCollection Implements IMenuCommandService.Verbs
        Get
            Return myverbs
        End Get
    End Property


#End Region

    Sub New()
        myverbs = New DesignerVerbCollection
        ' The single default verb is created disabled, and its handler only shows a test message.
        Dim TestVerb As New DesignerVerb("testverb", New EventHandler(AddressOf doVerb))
        TestVerb.Enabled = False
        myverbs.Add(TestVerb)
    End Sub

    Sub doVerb(ByVal sender As Object, ByVal e As EventArgs)
        MsgBox("hello verbs")
    End Sub

End Class
