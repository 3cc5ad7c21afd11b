' Works as a lookup dialog that returns the Identifier of a chosen row. The caller assigns a
' DataTable to Data, which locks its default view against editing and fills the column combo from
' the grid's first table style. Text in txtFiltro filters that view on the chosen column, either
' on every change or only on Enter, depending on chkEnter. OK, or a double-click when chkDClick is
' checked, stores the row's Identifier and closes the form; Cancel stores -1. The caller reads
' IdentifierSelect afterwards.
Imports brasaRio.Utils.cUtils

Namespace BradeRen.FormFD
Friend Class formFind
    Inherits System.Windows.Forms.Form

#Region " Variables "

    Private p_intIdentifierSelect As Integer

#End Region

#Region " Constructor "

    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

#End Region

#Region " Propiedades "

    Public ReadOnly Property IdentifierSelect() As Integer
        Get
            Return p_intIdentifierSelect
        End Get
    End Property

#End Region

#Region " Metodos Eventos Formularios "

    Private Sub dgrdResult_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgrdResult.DoubleClick
        Try
            If chkDClick.Checked Then
                SelectIdentifier(dgrdResult.RowSelect)
            End If
        Catch ex As Exception
            ThrowMessageError(True, Nothing, ex, "Find")
        End Try
    End Sub

#End Region

#Region " Carga de Resultados "

    Friend Property Data() As DataTable
        Get
            Return dgrdResult.DataSource
        End Get
        Set(ByVal Value As DataTable)
            ' The view is locked so the grid stays read-only; VistaDatos filters this same
            ' DefaultView.
            Value.DefaultView.AllowEdit = False
            Value.DefaultView.AllowNew = False
            Value.DefaultView.AllowDelete = False
            dgrdResult.DataSource = Value
            LoadColumsFind()
        End Set
    End Property

    Private Sub LoadColumsFind()
        Dim objTblS As DataGridColumnStyle

        cmbColumnas.Items.Clear()
        ' The grid needs at least one table style, or TableStyles(0) fails. The header text shown
        ' here is what FiltraCampo puts into RowFilter as a column name.
        For Each objTblS In dgrdResult.TableStyles(0).GridColumnStyles
            cmbColumnas.Items.Add(objTblS.HeaderText)
        Next
        If cmbColumnas.Items.Count > 0 Then cmbColumnas.SelectedIndex = 0
    End Sub

#End Region

#Region " Filtrar Datos "

    Private Sub bttOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttOk.Click
        SelectIdentifier(dgrdResult.RowSelect)
    End Sub

    Private Sub bttCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttCancel.Click
        SelectIdentifier(Nothing)
    End Sub

    ''' <summary>
    ''' Nothing stands for cancel and gives -1. A form closed any other way leaves the field at its
    ''' default of 0.
    ''' </summary>
    Private Sub SelectIdentifier(ByVal Row As DataRow)
        If Row Is Nothing Then
            p_intIdentifierSelect = -1
        Else
            ' This is a late-bound lookup of the Identifier column, converted to Integer.
            p_intIdentifierSelect = Row!Identifier
        End If
        Me.Close()
    End Sub

    Public ReadOnly Property VistaDatos() As DataView
        Get
            Return Data.DefaultView
        End Get
    End Property


    Private Sub FiltraCampo()
        If txtFiltro.Text = "" Then
            VistaDatos.RowFilter = ""
        Else
            ' For example, column Name with text " O'Brien " becomes Name LIKE '*O''Brien*'.
            ' Doubling the quote keeps the string literal closed.
            VistaDatos.RowFilter = cmbColumnas.Text & " LIKE '*" & Replace(Trim(txtFiltro.Text), "'", "''") & "*'"
        End If
    End Sub

    Private Sub txtFiltro_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFiltro.TextChanged
        Try
            If Not chkEnter.Checked Then FiltraCampo()
        Catch ex As Exception
            ThrowMessageError(True, Nothing, ex, "Find")
        End Try
    End Sub

    Private Sub txtFiltro_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFiltro.KeyPress
        Try
            ' Enter arrives as ControlChars.Cr. This only runs when chkEnter is checked, and
            ' TextChanged filters only when it is not.
            If chkEnter.Checked And e.KeyChar = ControlChars.Cr Then FiltraCampo()
        Catch ex As Exception
            ThrowMessageError(True, Nothing, ex, "Find")
        End Try
    End Sub

#End Region

End Class
End Namespace
