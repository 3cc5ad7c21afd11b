' Holds one detail record in a form and runs its insert, delete and clone actions. Each action
' raises a cancelable before-event, so handlers can stop it, and an after-event once it is done.
' SetDetailFD swaps the current detail and keeps the prior one, so that AssignReference can hand
' it to the overridable IniDataControls hook and then drop it. NewDetailFD and Clone both go
' through AssignDetailFD. The form's Load also runs AssignReference, so a detail set before the
' form is shown is loaded into the controls at that point.
Option Explicit On

Imports System.ComponentModel

Imports brasaRio.BradeRen.EventsFD
Imports brasaRio.Utils
Imports brasaRio.Config

Namespace BradeRen.FormFD
    Public Class formDataDetailFD

        Public Sub New()
            MyBase.New()

            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call
            EnabledErrorProvider = True

            ' The delete prompt is read from configuration only when that configuration is loaded;
            ' otherwise MessageDelete stays Nothing until a subclass sets it.
            If Not Config.Common.Config Is Nothing Then
                MessageDelete = Config.Common.Config.ConfigMessages.AskDeleteDetailsFD
            End If


        End Sub

        Private p_objDetailsFD As cBaseFD.cDetailsFD ' objeto que no se persistente para esta ventana
        Public ReadOnly Property DetailFD() As cBaseFD.cDetailsFD
            Get
                Return p_objDetailsFD
            End Get
        End Property
        ''' <summary>
        ''' Detail that was current before the last SetDetailFD; it is kept only until the next
        ''' AssignReference passes it to IniDataControls and clears it.
        ''' </summary>
        Private p_objPreviousDetailsFD As cBaseFD.cDetailsFD
        Protected Sub SetDetailFD(ByVal objDetailsFD As cBaseFD.cDetailsFD)
            p_objPreviousDetailsFD = p_objDetailsFD
            p_objDetailsFD = objDetailsFD
        End Sub
        Public Delegate Sub dAfterAssignReference(ByVal Sender As cBaseFD.cDetailsFD, ByVal e As cArgumentEvent)
        Public Delegate Sub dBeforeDeleteDetail(ByVal Sender As cBaseFD.cDetailsFD, ByVal e As cArgumentCancelEvent)
        Public Delegate Sub dAfterDeleteDetail(ByVal Sender As cBaseFD.cDetailsFD, ByVal e As cArgumentEvent)
        Public Delegate Sub dBeforeNewDetail(ByVal Sender As cBaseFD.cDetailsFD, ByVal e As cArgumentCancelEvent)
        Public Delegate Sub dAfterNewDetail(ByVal Sender As cBaseFD.cDetailsFD, ByVal e As cArgumentEvent)
        Public Delegate Sub dBeforeAssignReference(ByVal Sender As cBaseFD.cDetailsFD, ByVal e As cArgumentEvent)

        Public Event eBeforeDeleteDetail As dBeforeDeleteDetail
        Public Event eAfterDeleteDetail As dAfterDeleteDetail

        Public Event eBeforeNewDetail As dBeforeNewDetail
        Public Event eAfterNewDetail As dAfterNewDetail

        Public Event eBeforeAssignReference As dBeforeAssignReference
        Public Event eAfterAssignReference As dAfterAssignReference

        Private p_strMessageDelete As String
        <Category("FD")> Protected Property MessageDelete() As String
            Get
                Return p_strMessageDelete
            End Get
            Set(ByVal Value As String)
                p_strMessageDelete = Value
            End Set
        End Property

        ''' <summary>
        ''' The before-event is raised with a Nothing sender, and the after-event with the
        ''' now-current DetailFD. Clearing the previous reference means a later call, such as the
        ''' one from Load, passes Nothing to IniDataControls.
        ''' </summary>
        Protected Overridable Sub AssignReference()
            'Evento
            RaiseEvent eBeforeAssignReference(Nothing, New cArgumentEvent())

            IniDataControls(p_objPreviousDetailsFD)
            p_objPreviousDetailsFD = Nothing

            'Evento
            RaiseEvent eAfterAssignReference(DetailFD, New cArgumentEvent())

        End Sub


        ''' <summary>
        ''' Needs a current detail, since the empty one is made by that detail's Container and added
        ''' to it; with no detail nothing happens and no event is raised. The new detail is bound to
        ''' the form before it is added, so the after-event sees it as DetailFD.
        ''' </summary>
        Protected Overridable Sub NewDetailFD()
            Dim oDetail As cBaseFD.cDetailsFD
            'Pregunta al formulario si acepta insertar
            If Not DetailFD Is Nothing Then
                Dim e As New cArgumentCancelEvent(False)
                'Evento
                RaiseEvent eBeforeNewDetail(DetailFD, e)
                If e.Cancel = False Then
                    'Obtiene un objeto detalle vacio
                    oDetail = DetailFD.Container.NewDetailCollection
                    AssignDetailFD(oDetail)
                    DetailFD.Container.Add(oDetail)

                    'Evento
                    RaiseEvent eAfterNewDetail(DetailFD, New cArgumentEvent())

                End If
            End If
        End Sub
        ''' <summary>
        ''' Once handlers allow it and the user picks OK, the detail is removed from its Container.
        ''' The after-event still receives the removed detail, and the form then closes; Cancel
        ''' leaves everything unchanged.
        ''' </summary>
        Protected Overridable Sub Delete()
            If Not DetailFD Is Nothing Then
                'Evento
                Dim e As New cArgumentCancelEvent(False)
                RaiseEvent eBeforeDeleteDetail(DetailFD, e)

                If e.Cancel = False Then
                    Dim c As New cMessageFD(MessageDelete, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "")
                    Dim r As MsgBoxResult = c.ShowMessage
                    If r = MsgBoxResult.Ok Then
                        DetailFD.Container.DeleteItem(DetailFD)

                        'Evento
                        RaiseEvent eAfterDeleteDetail(DetailFD, New cArgumentEvent())
                        Me.Close()
                    End If
                End If
            End If
        End Sub
        ''' <summary>
        ''' If NewDetailFD was vetoed or there was no detail, DetailFD is still the old object, and
        ''' the identity check keeps it from cloning onto itself; otherwise the new detail copies
        ''' its data from the old one.
        ''' </summary>
        Protected Overridable Sub Clone()
            Dim oldObject As cBaseFD.cDetailsFD
            Try
                oldObject = DetailFD
                NewDetailFD()
                If Not DetailFD Is Nothing And Not oldObject Is Nothing And Not DetailFD Is oldObject Then
                    DetailFD.Clone(oldObject)
                End If
            Catch ex As Exception
                cUtils.ThrowMessageError(False, DetailFD, ex, "Clone")
            Finally
                oldObject = Nothing
            End Try
        End Sub

#Region " Para formularios que permiten modificaciones "
        Friend ReadOnly Property CtlErrorProvider() As ErrorProvider
            Get
                Return errpControlFD
            End Get
        End Property
        <Category("FD")> Friend Property EnabledErrorProvider() As Boolean
            Get
                Return p_boolEnabledErrorProvider
            End Get
            Set(ByVal Value As Boolean)
                p_boolEnabledErrorProvider = Value
            End Set
        End Property
        Private p_boolEnabledErrorProvider As Boolean
#Region " Para cargar los controles "
        ''' <summary>
        ''' Empty hook that subclasses override to fill their controls from DetailFD; objPrevious is
        ''' the detail shown before, or Nothing.
        ''' </summary>
        Protected Overridable Sub IniDataControls(ByVal objPrevious As cBaseFD.cDetailsFD)

        End Sub
#End Region
#End Region

#Region " Metodos publicos "
        ''' <summary>
        ''' The reference is swapped first, so AssignReference sees both the new detail and the one
        ''' it replaced.
        ''' </summary>
        Protected Sub AssignDetailFD(ByVal objDetailsFD As cBaseFD.cDetailsFD)
            'cargan el objecto
            SetDetailFD(objDetailsFD)
            'Y el formulario
            AssignReference()
        End Sub
#End Region
#Region " Metodos de eventos visuales "
        Private Sub formDataFD_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            AssignReference()
        End Sub
#End Region

    End Class
End Namespace
