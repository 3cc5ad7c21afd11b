Imports brasaRio.Utils

Namespace BradeRen.FormFD
Public Class formEditDataDetailFD
    Inherits formDataDetailFD

#Region "Props and Methods"
#Region "Props Form"

    Public Sub New()
        MyBase.New()

        'Llamada requerida por el Diseñador de Windows Forms.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()
        TitleForm = ""
    End Sub

#End Region
#End Region

#Region "Props form"
    ''' <summary>
    ''' Reads and writes the label text directly, with no separate field.
    ''' </summary>
    Public Property TitleForm() As String
        Get
            Return lblTitleForm.Text
        End Get
        Set(ByVal Value As String)
            lblTitleForm.Text = Value
        End Set
    End Property
#End Region

#Region "ToolBar Events"
    Private Sub tobEditData_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tobEditData.ButtonClick
        Try
            '****************************************************************
            'ToolBar para Editar los datos
            '****************************************************************
            'Exit
            If e.Button Is tolbEDITDExit Then
                ' Moving focus to the hidden one-pixel txtValidacion makes the active editor run
                ' its validation first. Focus returns False when validation keeps focus, so the
                ' action is skipped and invalid input is not lost.
                If txtValidacion.Focus() Then
                    Me.Close()
                End If
                Exit Sub
            End If
            'Add New
            If e.Button Is tolbEDITDNew Then
                If txtValidacion.Focus() Then
                    MyBase.NewDetailFD()
                End If
                Exit Sub
            End If
            'Clone
            If e.Button Is tolbEDITDClone Then
                Clone()
                Exit Sub
            End If
            'Delete
            If e.Button Is tolbEDITDDelete Then
                MyBase.Delete()
                Exit Sub
            End If
            'Move Firts
            If e.Button Is tolbFirts Then
                If txtValidacion.Focus Then
                    MoveFirts()
                End If
                Exit Sub
            End If
            'Move Last
            If e.Button Is tolbLast Then
                If txtValidacion.Focus Then
                    MoveLast()
                End If
                Exit Sub
            End If
            'Move Previous
            If e.Button Is tolbPrevious Then
                If txtValidacion.Focus() Then
                    MovePrevious()
                End If
                Exit Sub
            End If
            'Move Next
            If e.Button Is tolbNext Then
                If txtValidacion.Focus() Then
                    MoveNext()
                End If
                Exit Sub
            End If
        Catch ex As Exception
            ' Any error in a toolbar action is handed to cUtils.ThrowMessageError with the current
            ' detail, so it does not leave the event handler.
            cUtils.ThrowMessageError(True, DetailFD, ex, "")
        End Try
    End Sub

    Private Sub MoveFirts()
        Dim intIndexDetail As Int32
        If Not DetailFD Is Nothing Then
            If DetailFD.Container.Count > 0 Then
                intIndexDetail = NextIndex(-1)
                If intIndexDetail <> -1 Then
                    AssignDetailFD(DetailFD.Container.Item(intIndexDetail))
                End If
            End If
        End If
    End Sub

    Private Sub MoveLast()
        Dim intIndexDetail As Int32
        If Not DetailFD Is Nothing Then
            If DetailFD.Container.Count > 0 Then
                ' Passing Count makes the scan begin at the last item.
                intIndexDetail = PreviousIndex(DetailFD.Container.Count)
                If intIndexDetail <> -1 Then
                    AssignDetailFD(DetailFD.Container.Item(intIndexDetail))
                End If
            End If
        End If
    End Sub

    Private Sub MoveNext()
        Dim intIndexDetail As Int32
        If Not DetailFD Is Nothing Then
            intIndexDetail = NextIndex(IndexDetail)
            ' -1 means there are no more undeleted records in that direction, so the current
            ' record stays shown.
            If intIndexDetail <> -1 Then
                AssignDetailFD(DetailFD.Container.Item(intIndexDetail))
            End If
        End If
    End Sub
    Private Sub MovePrevious()
        Dim intIndexDetail As Int32
        If Not DetailFD Is Nothing Then
            intIndexDetail = PreviousIndex(IndexDetail)
            If intIndexDetail <> -1 Then
                AssignDetailFD(DetailFD.Container.Item(intIndexDetail))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Finds the position of DetailFD in its container by reference. If DetailFD is Nothing or not
    ''' found, the function ends without Return and yields 0, so moving next or previous then starts
    ''' from the first item.
    ''' </summary>
    Private Function IndexDetail() As Int32
        Dim intIndexDetail As Int32
        Dim objDetails As cBaseFD.cCollectionDetailsFD
        Dim objBaseDetail As cBaseFD.cDetailsFD
        '*************************************************************************************
        'Buscar el indice del detalle actual
        '*************************************************************************************
        If Not DetailFD Is Nothing Then
            For intIndexDetail = 0 To DetailFD.Container.Count - 1
                objDetails = DetailFD.Container
                objBaseDetail = objDetails.Item(intIndexDetail)
                If objBaseDetail Is DetailFD Then
                    Return intIndexDetail
                End If
            Next
        End If
    End Function
    ''' <summary>
    ''' Returns the first index after intIndexDetail whose item is not UDeleted, or -1 if there is
    ''' none. Passing -1 starts the scan at 0.
    ''' </summary>
    Private Function NextIndex(ByVal intIndexDetail As Int32) As Int32
        Dim i As Int32
        Dim objBaseDetail As cBaseFD.cDetailsFD
        Dim objDetails As cBaseFD.cCollectionDetailsFD
        '*************************************************************************************
        'Buscar el primer indice no borrado
        '*************************************************************************************
        If Not DetailFD Is Nothing Then
            If DetailFD.Container.Count > intIndexDetail Then
                For i = intIndexDetail + 1 To DetailFD.Container.Count - 1
                    objDetails = DetailFD.Container
                    objBaseDetail = objDetails.Item(i)
                    If objBaseDetail.StateItem <> cBaseFD.cDetailsFD.enumStateDetail.UDeleted Then
                        Return i
                    End If
                Next
            End If
        End If
        Return -1
    End Function
    ''' <summary>
    ''' Returns the nearest index before intIndexDetail whose item is not UDeleted, or -1. For
    ''' example, with Count 5 and items 3 and 4 deleted, PreviousIndex(5) returns 2.
    ''' </summary>
    Private Function PreviousIndex(ByVal intIndexDetail As Int32) As Int32
        Dim i As Int32
        Dim objBaseDetail As cBaseFD.cDetailsFD
        Dim objDetails As cBaseFD.cCollectionDetailsFD
        '*************************************************************************************
        'Buscar el primer indice no borrado
        '*************************************************************************************
        If Not DetailFD Is Nothing Then
            ' A start of 0 or less has nothing before it, so the result is -1.
            If intIndexDetail > 0 Then
                For i = intIndexDetail - 1 To 0 Step -1
                    objDetails = DetailFD.Container
                    objBaseDetail = objDetails.Item(i)
                    If objBaseDetail.StateItem <> cBaseFD.cDetailsFD.enumStateDetail.UDeleted Then
                        Return i
                    End If
                Next
            End If
        End If
        Return -1
    End Function
#End Region

End Class
End Namespace
