' Adds an edit toolbar and a title label to formDataFD. Toolbar clicks run new, find, clone, save,
' delete or close. Save stays enabled only while the data is marked modified.
Imports System
Imports System.Windows.Forms
Imports brasaRio.BradeRen
Imports [lib] = brasaRio.Utils.cUtils

Namespace BradeRen.FormFD

Public Class formEditDataFD
    Inherits BradeRen.FormFD.formDataFD

#Region "  Win Designer "
    Public Sub New()
        MyBase.New()

        'This call is required by the Win Form Designer.
        InitializeComponent()

        TitleForm = ""
        'Add any initialization after the InitializeComponent() call

        SetDataModificated( False )
    End Sub

#End Region
    Public Property TitleForm() As String
        Get
            Return lblTitleForm.Text
        End Get
        Set(ByVal Value As String)
            lblTitleForm.Text = Value
        End Set
    End Property

    Private Sub tobEditData_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tobEditData.ButtonClick
        Try
            If e.Button Is tolbEDITDExit Then
                ' Tag reads "Close" only while Close runs, then is cleared.
                Me.Tag = "Close"
                Me.Close()
                Me.Tag = ""
            ElseIf e.Button Is tolbEDITDNew Then
                NewMasterFD()
            ElseIf e.Button Is tolbEDITDFind Then
                Find()
            ElseIf e.Button Is tolbEDITDClone Then
                Clone()
            ElseIf e.Button Is tolbEDITDSave Then
                ' Focus returns False when focus cannot move, for example when the current
                ' control's validation cancels it, so Save is skipped.
                If txtValidacion.Focus Then
                    Save()
                End If
            ElseIf e.Button Is tolbEDITDDelete Then
                Delete()
            End If

        Catch ex As Exception
            ' Any exception from these actions is reported through lib.ThrowMessageError with
            ' MasterFD.
            [lib].ThrowMessageError( True, MasterFD, ex, "" )
        End Try

    End Sub
    Protected Overrides Sub SetDataModificated(ByVal boolModificated As Boolean)
        MyBase.SetDataModificated(boolModificated)
        ' Save is enabled exactly while the data is marked modified.
        Me.tolbEDITDSave.Enabled = boolModificated
    End Sub
End Class
End Namespace
