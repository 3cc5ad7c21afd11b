' Edits one master record in a form: finding it through a query, starting a new one, saving,
' deleting and cloning, with a cancelable before-event and an after-event around each step. Before
' Find, NewMasterFD and form closing, SaveChanges asks whether to save pending changes and can
' call off the step. SetMasterFD swaps the master, and AssignReference hands the prior one to the
' IniDataControls hook and then resets the Modificated flag. Modificated also follows the master's
' eChanged event. OpenIdentifier holds the record the form has open, and Load uses it to choose
' between its two AssignReference calls.
Option Explicit On

Imports System.ComponentModel

Imports brasaRio.BradeRen
Imports brasaRio.BradeRen.EventsFD
Imports brasaRio.Utils
Imports brasaRio.Config

Namespace BradeRen.FormFD
    Public Class formDataFD
        Implements iFormEditMaster

        Public Sub New()
            MyBase.New()

            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call
            If Not Config.Common.Config Is Nothing Then
                ' Read from configuration only when that configuration is loaded; otherwise
                ' MessageDelete stays Nothing.
                MessageDelete = Config.Common.Config.ConfigMessages.AskDeleteMaster
            End If

            EnabledErrorProvider = True
            ' Closing, Find and NewMasterFD prompt to save pending changes unless a caller turns
            ' this off.
            AskSaveChanges = True

        End Sub

        ''' <summary>
        ''' Declared WithEvents, so eChanged of whichever master is held here is handled by
        ''' p_objMasterFD_eChanged; assigning a new master through SetMasterFD moves the handler to
        ''' that object.
        ''' </summary>
        Friend WithEvents p_objMasterFD As cBaseFD.cMasterFD
        Public ReadOnly Property MasterFD() As cBaseFD.cMasterFD Implements iFormEditMaster.MasterFD
            Get
                Return p_objMasterFD
            End Get
        End Property
        ''' <summary>
        ''' Master that was current before the last SetMasterFD; AssignReference passes it to
        ''' IniDataControls and then clears it.
        ''' </summary>
        Private p_objPreviousMasterFD As cBaseFD.cMasterFD
        Protected Sub SetMasterFD(ByVal objMasterFD As cBaseFD.cMasterFD)
            p_objPreviousMasterFD = p_objMasterFD
            p_objMasterFD = objMasterFD
        End Sub
        Public Delegate Sub dBeforeFind(ByVal Sender As cBaseFD.cMasterFD, ByVal e As cArgumentCancelEvent)

        Public Delegate Sub dAfterFind(ByVal Sender As cBaseFD.cMasterFD, ByVal e As cArgumentEvent)

        Public Delegate Sub dBeforeSave(ByVal Sender As cBaseFD.cMasterFD, ByVal e As cArgumentCancelEvent)

        Public Delegate Sub dAfterSave(ByVal Sender As cBaseFD.cMasterFD, ByVal e As cArgumentEvent)

        Public Delegate Sub dBeforeDelete(ByVal Sender As cBaseFD.cMasterFD, ByVal e As cArgumentCancelEvent)

        Public Delegate Sub dAfterDelete(ByVal Sender As cBaseFD.cMasterFD, ByVal e As cArgumentEvent)

        Public Delegate Sub dBeforeNewMaster(ByVal Sender As cBaseFD.cMasterFD, ByVal e As cArgumentCancelEvent)


        Public Delegate Sub dAfterNewMaster(ByVal Sender As cBaseFD.cMasterFD, ByVal e As cArgumentEvent)

        Public Delegate Sub dBeforeAssignReference(ByVal Sender As cBaseFD.cMasterFD, ByVal e As cArgumentEvent)
        Public Delegate Sub dAfterAssignReference(ByVal Sender As cBaseFD.cMasterFD, ByVal e As cArgumentEvent)


        Public Event eBeforeFind As dBeforeFind
        Public Event eAfterFind As dAfterFind

        Public Event eBeforeSave As dBeforeSave
        Public Event eAfterSave As dAfterSave

        Public Event eBeforeDelete As dBeforeDelete
        Public Event eAfterDelete As dAfterDelete

        Public Event eBeforeNewMaster As dBeforeNewMaster
        Public Event eAfterNewMaster As dAfterNewMaster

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
        ''' Query handed to WindowsForm.Find to pick a record; subclasses set it.
        ''' </summary>
        Private p_objFindSqlCommand As System.Data.IDbCommand ' Es el Query que se usa para buscar datos
        <Category("FD")> Protected Property FindSqlCommand() As System.Data.IDbCommand
            Get
                Return p_objFindSqlCommand
            End Get
            Set(ByVal value As System.Data.IDbCommand)
                p_objFindSqlCommand = value
            End Set
        End Property

        ''' <summary>
        ''' A Cancel answer to the save prompt, or a vetoed before-event, ends the search with no
        ''' after-event. The search result counts only when it is above zero. For 42, the form
        ''' records 42 as OpenIdentifier and runs AssignReference. A result of 0 or -1 leaves the
        ''' form as it was, but eAfterFind is still raised.
        ''' </summary>
        Protected Overridable Sub Find()
            If MasterFD Is Nothing Then
                ErroMasterNothing()
            Else
                Try
                    If Not SaveChanges() Then
                        Dim intIdentifier As Integer
                        'Evento
                        Dim e As New cArgumentCancelEvent(False)
                        RaiseEvent eBeforeFind(MasterFD, e)

                        If e.Cancel = False Then
                            If Not MasterFD Is Nothing Then
                                'Obtiene el Id de la instancia
                                intIdentifier = WindowsForm.Find(FindSqlCommand)

                                If intIdentifier > 0 Then
                                    OpenIdentifier = intIdentifier
                                    AssignReference(intIdentifier)
                                End If
                                'Evento
                                RaiseEvent eAfterFind(MasterFD, New cArgumentEvent())
                            End If
                        End If
                    End If
                Catch ex As Exception
                    cUtils.ThrowMessageError(True, MasterFD, ex, "Find")
                End Try

            End If
        End Sub
        ''' <summary>
        ''' OpenIdentifier becomes -1 before the before-event, so it stays -1 even when a handler
        ''' vetoes the new record.
        ''' </summary>
        Protected Overridable Sub NewMasterFD()
            If Not SaveChanges() Then
                OpenIdentifier = -1
                'Evento
                Dim e As New cArgumentCancelEvent(False)
                RaiseEvent eBeforeNewMaster(MasterFD, e)

                If e.Cancel = False Then
                    AssignReference()

                    'Evento
                    RaiseEvent eAfterNewMaster(MasterFD, New cArgumentEvent())

                    SetDataModificated(False)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Save does not prompt. It runs the master's own Save with Nothing, then copies the
        ''' master's Changed state into Modificated and its Identifier into OpenIdentifier. A first
        ''' save of a new record therefore replaces the -1 with whatever Identifier the master now
        ''' reports.
        ''' </summary>
        Protected Overridable Sub Save()
            If MasterFD Is Nothing Then
                ErroMasterNothing()
            Else
                Dim e As New cArgumentCancelEvent(False)
                RaiseEvent eBeforeSave(MasterFD, e)

                If e.Cancel = False Then
                    'Llama al Save del Objeto
                    MasterFD.Save(Nothing)
                    'Evento
                    RaiseEvent eAfterSave(MasterFD, New cArgumentEvent())
                    SetDataModificated(MasterFD.Changed)
                    OpenIdentifier = MasterFD.Identifier
                End If
            End If
        End Sub
        Protected Overridable Sub Delete()
            If MasterFD Is Nothing Then
                ErroMasterNothing()
            Else
                'Evento
                Dim e As New cArgumentCancelEvent(False)
                RaiseEvent eBeforeDelete(MasterFD, e)

                If e.Cancel = False Then
                    ' Only a True result from the master's Delete raises the after-event and moves
                    ' the form to a fresh record through NewMasterFD; False, or Cancel in the
                    ' prompt, leaves the record open.
                    Dim c As New cMessageFD(MessageDelete, MsgBoxStyle.OkCancel, "")
                    Dim r As MsgBoxResult = c.ShowMessage
                    If r = MsgBoxResult.Ok Then
                        If MasterFD.Delete(Nothing) Then

                            'Evento
                            RaiseEvent eAfterDelete(MasterFD, New cArgumentEvent())

                            SetDataModificated(False)
                            NewMasterFD()
                        End If
                    End If
                End If
            End If
        End Sub
        ''' <summary>
        ''' If NewMasterFD was called off, MasterFD is still the old object, and the identity check
        ''' keeps it from cloning onto itself; errors go to cUtils.ThrowMessageError.
        ''' </summary>
        Protected Overridable Sub Clone()
            Dim oldObject As cBaseFD.cMasterFD
            Try
                oldObject = MasterFD
                NewMasterFD()
                If Not MasterFD Is Nothing And Not oldObject Is Nothing And Not MasterFD Is oldObject Then
                    MasterFD.Clone(oldObject)
                End If
            Catch ex As Exception
                cUtils.ThrowMessageError(False, MasterFD, ex, "Clone")
            Finally
                oldObject = Nothing
            End Try
        End Sub

        Private Sub ErroMasterNothing()
            Dim c As cMessageFD
            c = New cMessageFD("MasterFD cannot be null.", MsgBoxStyle.Critical, "")
            c.ShowMessage()
        End Sub

#Region " Preguntar para guardar "
        Private p_boolAskSaveChanges As Boolean
        <Category("FD")> Public Property AskSaveChanges() As Boolean
            Get
                Return p_boolAskSaveChanges
            End Get
            Set(ByVal Value As Boolean)
                p_boolAskSaveChanges = Value
            End Set
        End Property

        Private Function MessageAskSaveChanges() As MsgBoxResult
            Dim c As cMessageFD
            c = New cMessageFD(Config.Common.Config.ConfigMessages.AskSaveChanges, MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "")
            Return c.ShowMessage()
        End Function
#End Region

        ''' <summary>
        ''' Returns True only when the user cancels. For a changed master with prompting on, Yes
        ''' saves and returns False, No returns False without saving, and Cancel returns True. With
        ''' no master, prompting off or no changes, the function falls through and returns the
        ''' Boolean default, False.
        ''' </summary>
        Private Function SaveChanges() As Boolean ' Retorna si se cancela
            If Not MasterFD Is Nothing And AskSaveChanges Then
                If MasterFD.Changed Then
                    Select Case MessageAskSaveChanges()
                        Case MsgBoxResult.Yes
                            Save()
                            Return False
                        Case MsgBoxResult.Cancel
                            Return True
                    End Select
                End If
            End If
        End Function


        Private p_intOpenIdentifier As Integer

        ''' <summary>
        ''' Identifier of the record the form has open, or -1 after NewMasterFD; exposed through
        ''' iFormEditMaster, so a caller can set it before the form loads.
        ''' </summary>
        Public Property OpenIdentifier() As Integer Implements iFormEditMaster.OpenIdentifier
            Get
                Return p_intOpenIdentifier
            End Get
            Set(ByVal Value As Integer)
                p_intOpenIdentifier = Value
            End Set
        End Property

#Region " Metodos de eventos visuales "
        Private Sub formDataFD_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            ' An identifier above zero set before showing takes the first branch; zero or a
            ' negative value takes the parameterless call.
            If OpenIdentifier > 0 Then
                AssignReference(OpenIdentifier)
            Else
                AssignReference()
            End If
        End Sub
        Private Sub formDataFD_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
            Try
                ' A True result from SaveChanges keeps the form open.
                e.Cancel = SaveChanges()
            Catch ex As Exception
                ' A save refused on closing is shown, and the form stays open.
                e.Cancel = True
                cUtils.ThrowMessageError(True, MasterFD, ex, "Save")
            End Try
        End Sub
#End Region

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
        ''' Empty hook that subclasses override to fill their controls from MasterFD; objPrevious is
        ''' the master shown before, or Nothing.
        ''' </summary>
        Protected Overridable Sub IniDataControls(ByVal objPrevious As cBaseFD.cMasterFD)

        End Sub
#End Region

        Private p_boolModificated As Boolean
        Public ReadOnly Property Modificated() As Boolean
            Get
                Return p_boolModificated
            End Get
        End Property
        ''' <summary>
        ''' Overridable, so a subclass sees every change of the flag, whether it comes from
        ''' eChanged, Save, Delete, NewMasterFD or AssignReference.
        ''' </summary>
        Protected Overridable Sub SetDataModificated(ByVal boolModificated As Boolean)
            p_boolModificated = boolModificated
        End Sub
        ''' <summary>
        ''' Keeps Modificated equal to the Changed state of the master that raised the event.
        ''' </summary>
        Private Sub p_objMasterFD_eChanged(ByVal Sender As cBaseFD, ByVal e As cArgumentSourceEvent) Handles p_objMasterFD.eChanged
            SetDataModificated(Sender.Changed)
        End Sub

#End Region


        ''' <summary>
        ''' The before-event gets a Nothing sender. IniDataControls runs only while a master is set,
        ''' but the previous reference is cleared either way. The flag is then reset, so a newly
        ''' bound record starts unmodified.
        ''' </summary>
        Protected Overridable Sub AssignReference(Optional ByVal OpenIdentifier As Integer = -1)
            'Evento
            RaiseEvent eBeforeAssignReference(Nothing, New cArgumentEvent())

            If Not MasterFD Is Nothing Then
                IniDataControls(p_objPreviousMasterFD)
            End If
            p_objPreviousMasterFD = Nothing
            'Evento
            RaiseEvent eAfterAssignReference(MasterFD, New cArgumentEvent())

            SetDataModificated(False)
        End Sub

    End Class
End Namespace
