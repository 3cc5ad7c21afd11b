' Holds the argument objects passed to event handlers. Each class derives from EventArgs through
' cArgumentEvent and fixes its data in the constructor. The Cancel classes are the only ones a
' handler can write to, so the handler can send a decision back to the code that raised the event
' through the same instance. cSourceEvent is not an EventArgs; cArgumentSourceEvent carries it,
' and its InnerSourceEvent lets one source event wrap another.
Namespace BradeRen.EventsFD
''' <summary>
''' Has no members of its own; it gives every argument type here a common base, so a handler can
''' take any of them as cArgumentEvent.
''' </summary>
Public Class cArgumentEvent
    Inherits EventArgs
End Class

Friend Class cArgumentNotificationEvent
    Inherits cArgumentEvent

    Private p_objMessage As Utils.cMessageFD
    'Una propiedad para devolver los datos
    Public ReadOnly Property Message() As Utils.cMessageFD
        Get
            Message = p_objMessage
        End Get
    End Property

    Public ReadOnly Property ResultMessage() As MsgBoxResult
        Get
            ' Reads the result from the wrapped message on every call, so it gives the message's
            ' current result, not one saved when this object was built.
            Return p_objMessage.Result
        End Get
    End Property

    Sub New(ByVal objMessage As Utils.cMessageFD)
        p_objMessage = objMessage
    End Sub

End Class

Public Class cArgumentItemEvent
    Inherits cArgumentEvent

    Private p_objItem As cBaseFD.cDetailsFD
    'Una propiedad para devolver los datos
    Public ReadOnly Property Item() As cBaseFD.cDetailsFD
        Get
            Item = p_objItem
        End Get
    End Property

    Sub New(ByVal objItem As cBaseFD.cDetailsFD)
        p_objItem = objItem
    End Sub
End Class

Public Class cArgumentItemCancelEvent
    Inherits cArgumentItemEvent


    ''' <summary>
    ''' The handler sets this and the raiser reads it after the handlers return; the item itself
    ''' stays read-only.
    ''' </summary>
    Private p_boolCancel As Boolean
    'Una propiedad para devolver los datos
    Public Property Cancel() As Boolean
        Get
            Cancel = p_boolCancel
        End Get
        Set(ByVal Value As Boolean)
            p_boolCancel = Value
        End Set
    End Property

    ''' <summary>
    ''' Cancel starts as False unless the caller passes True, so a handler must set it to stop the
    ''' operation.
    ''' </summary>
    Sub New(ByVal objItem As cBaseFD.cDetailsFD, Optional ByVal boolCancel As Boolean = False)
        MyBase.New(objItem)

        Cancel = boolCancel
    End Sub

End Class

Public Class cArgumentIDEvent
    Inherits cArgumentEvent

    Private p_intID As Integer
    'Una propiedad para devolver los datos
    Public ReadOnly Property ID() As Integer
        Get
            ID = p_intID
        End Get
    End Property

    Sub New(ByVal intID As Integer)
        p_intID = intID
    End Sub

End Class

Public Class cArgumentCancelEvent
    Inherits cArgumentEvent

    Private p_boolCancel As Boolean
    'Una propiedad para devolver los datos
    Public Property Cancel() As Boolean
        Get
            Cancel = p_boolCancel
        End Get
        Set(ByVal Value As Boolean)
            p_boolCancel = Value
        End Set
    End Property

    ''' <summary>
    ''' With no argument, Cancel starts as False.
    ''' </summary>
    Public Sub New(Optional ByVal boolCancel As Boolean = False)
        Cancel = boolCancel
    End Sub
End Class

Public Class cArgumentSourceEvent
    Inherits cArgumentEvent

    Private p_objSourceEvent As cSourceEvent
    'Una propiedad para devolver los datos
    Public ReadOnly Property Source() As cSourceEvent
        Get
            Source = p_objSourceEvent
        End Get
    End Property

    Public Sub New(ByVal objSourceEvent As cSourceEvent)

        p_objSourceEvent = objSourceEvent

    End Sub

    ''' <summary>
    ''' Builds a top-level source event: there is no inner event and the property name is empty.
    ''' </summary>
    Public Sub New(ByVal objSource As cBaseFD, ByVal objCurrentValue As Object)

        p_objSourceEvent = New cSourceEvent(Nothing, objSource, objCurrentValue, "")

    End Sub

End Class

''' <summary>
''' Each field is set only in the constructor and has no setter. Following InnerSourceEvent goes
''' down the chain of wrapped events until it reaches Nothing.
''' </summary>
Public Class cSourceEvent

    Private p_objInnerSourceEvent As cSourceEvent
    'Una propiedad para devolver los datos
    Public ReadOnly Property InnerSourceEvent() As cSourceEvent
        Get
            InnerSourceEvent = p_objInnerSourceEvent
        End Get
    End Property

    Private p_objSource As cBaseFD
    'Una propiedad para devolver los datos
    Public ReadOnly Property Source() As cBaseFD
        Get
            Source = p_objSource
        End Get
    End Property

    Private p_objCurrentValue As Object
    'Una propiedad para devolver los datos
    Public ReadOnly Property CurrentValue() As Object
        Get
            CurrentValue = p_objCurrentValue
        End Get
    End Property

    Private p_strPropertyName As String
    'Una propiedad para devolver los datos
    Public ReadOnly Property PropertyName() As String
        Get
            PropertyName = p_strPropertyName
        End Get
    End Property

    Public Sub New(ByVal objInnerSourceEvent As cSourceEvent, ByVal objSource As cBaseFD, _
                   ByVal objCurrentValue As Object, ByVal strPropertyName As String)
        MyBase.New()

        p_objInnerSourceEvent = objInnerSourceEvent
        p_objSource = objSource
        p_objCurrentValue = objCurrentValue
        p_strPropertyName = strPropertyName
    End Sub

End Class
End Namespace
