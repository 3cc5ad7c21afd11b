' Wraps one MsgBox call. Message, style and title are set, usually through the constructor, and
' ShowMessage shows the box and stores the button pressed in Result. Before any ShowMessage,
' Result reads Cancel, so a message never shown reports Cancel.
Option Explicit On
Option Strict On

Namespace Utils
    Friend Class cMessageFD
#Region "Declarations"
#Region "Attributes"
        Private p_enumStyle As MsgBoxStyle
        Private p_enumResult As MsgBoxResult

        Private p_strMessage As String
        Private p_strTitle As String
#End Region

#Region "Properties"
        Public Property Style() As MsgBoxStyle
            Get
                Return Me.p_enumStyle
            End Get
            Set(ByVal Value As MsgBoxStyle)
                Me.p_enumStyle = Value
            End Set
        End Property
        Public ReadOnly Property Result() As MsgBoxResult
            Get
                Return Me.p_enumResult
            End Get
        End Property
        ''' <summary>
        ''' Result has no public setter; only the constructor and ShowMessage change it, through
        ''' this method.
        ''' </summary>
        Private Sub SetResult(ByVal Result As MsgBoxResult)
            Me.p_enumResult = Result
        End Sub
        Public Property Message() As String
            Get
                Return Me.p_strMessage
            End Get
            Set(ByVal Value As String)
                Me.p_strMessage = Value
            End Set
        End Property

        Public Property Title() As String
            Get
                Return Me.p_strTitle
            End Get
            Set(ByVal Value As String)
                Me.p_strTitle = Value
            End Set
        End Property
#End Region

#Region "Functions and Subs"
        Public Function ShowMessage() As MsgBoxResult
            ' MsgBox blocks until the user closes the box. The button pressed is stored before
            ' being returned, so Result and the return value always agree.
            SetResult(MsgBox(Message, Style, Title))
            Return Result
        End Function
#End Region

#Region "Events"
#End Region

#End Region

#Region "Constructors and Finalizer"
        Public Sub New()
            SetResult(MsgBoxResult.Cancel)
        End Sub
        ''' <summary>
        ''' With the defaults the box has only an OK button.
        ''' </summary>
        Public Sub New(ByVal strMessage As String, _
                     Optional ByVal enumStyle As MsgBoxStyle = MsgBoxStyle.OKOnly, _
                     Optional ByVal strTitle As String = "")

            ' The parameterless constructor runs first, setting Result to Cancel before the text
            ' fields are filled.
            Me.New()

            Me.Message = strMessage
            Me.Style = enumStyle
            Me.Title = strTitle
        End Sub
#End Region

    End Class
End Namespace
