' Holds the questions of one survey form as a typed detail collection and mirrors them in an
' editable DataTable for binding. The nested table defines five columns and listens for cell
' edits, copying each edited value into the matching question property. Each row, in turn,
' subscribes to its question's change events and copies property values back into its cells.
' Loading through OleDb builds its own SELECT, while the SQL provider uses the base query. After a
' delete made outside opening or saving, later questions are shifted up one place in the order.
Option Strict On
Option Explicit On

Imports brasaRio.DataFD
Imports brasaRio.BradeRen
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports brasaRio.Config.Common
Imports brasaRio.BradeRen.cBaseFD

Public Class cCollectionFormularioEncuestaCuestion
    Inherits cBaseFD.cCollectionDetailsFD

#Region "DataTableEditFormularioEncuestaCuestion"
    ''' <summary>
    ''' Typed editing table for this collection; each row wraps one question, and edits flow from
    ''' cells to the question and from the question back to the cells.
    ''' </summary>
    Public Class DataTableEditFormularioEncuestaCuestion
        Inherits DataTableEdit

        ''' <summary>
        ''' The column fields are kept so the edit handler can match columns by reference and rows
        ''' can index their cells without names.
        ''' </summary>
        Private p_dtcRequerida As DataColumn
        Private p_dtcTipo As DataColumn
        Private p_dtcOrden As DataColumn
        Private p_dtcIdentCliente As DataColumn
        Private p_dtcOtroValor As DataColumn

        '''Class Initializer
        Private Sub InitClass()

            p_dtcRequerida = New DataColumn("Requerida", System.Type.GetType("System.Boolean"))
            Me.Columns.Add(p_dtcRequerida)

            p_dtcTipo = New DataColumn("Tipo", System.Type.GetType("System.Byte"))
            Me.Columns.Add(p_dtcTipo)

            p_dtcOrden = New DataColumn("Orden", System.Type.GetType("System.Int32"))
            Me.Columns.Add(p_dtcOrden)

            p_dtcIdentCliente = New DataColumn("IdentCliente", System.Type.GetType("System.Int32"))
            Me.Columns.Add(p_dtcIdentCliente)

            p_dtcOtroValor = New DataColumn("OtroValor", System.Type.GetType("System.Boolean"))
            Me.Columns.Add(p_dtcOtroValor)

            ' The columns are created before LoadDetails because any row built during loading goes
            ' through NewRowFromBuilder and IniDataRow, which writes through these column fields.
            LoadDetails()

        End Sub

        ''' <summary>
        ''' Each new row wraps the question exposed by the base DetailItemNewRow; the DirectCast
        ''' fails if that item is not a cFormularioEncuestaCuestion.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New DataRowEditFormularioEncuestaCuestion(builder, DirectCast(DetailItemNewRow, cFormularioEncuestaCuestion))
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(DataRowEditFormularioEncuestaCuestion)
        End Function

        ''' <summary>
        ''' The collection is handed to the base table first, so InitClass can then add columns and
        ''' load rows.
        ''' </summary>
        Public Sub New(ByVal objCollection As cCollectionFormularioEncuestaCuestion)
            MyBase.New(objCollection)
            InitClass()
        End Sub

        ''' <summary>
        ''' Only one column changes per event, so each branch writes its property and leaves. A
        ''' DBNull cell makes CBool or CInt throw InvalidCastException, so these cells must hold
        ''' values.
        ''' </summary>
        Private Sub DataTableEdit_ColumnEditChanged(ByVal Sender As DataTableEdit, ByVal e As DataTableEdit.DataColumnEditChangedEvent) Handles Me.ColumnEditChanged
            If e.Column Is p_dtcRequerida Then
                DirectCast(e.DataRowEdit, DataRowEditFormularioEncuestaCuestion).ItemDetail.Requerida = CBool(e.DataRowEdit.Item(e.Column))
                Exit Sub
            End If

            If e.Column Is p_dtcTipo Then
                ' The cell is stored as a Byte and converted to the TipoCuestion enum; a byte with
                ' no named member still converts without error.
                DirectCast(e.DataRowEdit, DataRowEditFormularioEncuestaCuestion).ItemDetail.Tipo = CType(CByte(e.DataRowEdit.Item(e.Column)), cFormularioEncuestaCuestion.TipoCuestion)
                Exit Sub
            End If

            If e.Column Is p_dtcOrden Then
                DirectCast(e.DataRowEdit, DataRowEditFormularioEncuestaCuestion).ItemDetail.Orden = CInt(e.DataRowEdit.Item(e.Column))
                Exit Sub
            End If

            If e.Column Is p_dtcIdentCliente Then
                DirectCast(e.DataRowEdit, DataRowEditFormularioEncuestaCuestion).ItemDetail.IdentCliente = CInt(e.DataRowEdit.Item(e.Column))
                Exit Sub
            End If

            If e.Column Is p_dtcOtroValor Then
                DirectCast(e.DataRowEdit, DataRowEditFormularioEncuestaCuestion).ItemDetail.OtroValor = CBool(e.DataRowEdit.Item(e.Column))
                Exit Sub
            End If

        End Sub

        ''' <summary>
        ''' Row type that stays bound to a single question for its lifetime, from the constructor
        ''' on.
        ''' </summary>
        Public Class DataRowEditFormularioEncuestaCuestion
            Inherits DataTableEdit.DataRowEdit

            Public Overloads ReadOnly Property ItemDetail() As cFormularioEncuestaCuestion
                Get
                    Return DirectCast(MyBase.ItemDetail, cFormularioEncuestaCuestion)
                End Get
            End Property

            Public Overloads ReadOnly Property DTEdit() As DataTableEditFormularioEncuestaCuestion
                Get
                    Return DirectCast(MyBase.DTEdit, DataTableEditFormularioEncuestaCuestion)
                End Get
            End Property

            ''' <summary>
            ''' For each of the five properties the cell is seeded from the question first and the
            ''' change handler attached after, so later property changes keep the cell in step.
            ''' </summary>
            Private Sub IniDataRow()

                'Inicializamos las columnas con sus valores del objeto
                UpdateRequerida()
                'Capturamos cuando cambia la propiedad para llevarla a la columna
                AddHandler ItemDetail.RequeridaChanged, AddressOf ItemDetail_RequeridaChanged

                'Inicializamos las columnas con sus valores del objeto
                UpdateTipo()
                'Capturamos cuando cambia la propiedad para llevarla a la columna
                AddHandler ItemDetail.TipoChanged, AddressOf ItemDetail_TipoChanged

                'Inicializamos las columnas con sus valores del objeto
                UpdateOrden()
                'Capturamos cuando cambia la propiedad para llevarla a la columna
                AddHandler ItemDetail.OrdenChanged, AddressOf ItemDetail_OrdenChanged

                'Inicializamos las columnas con sus valores del objeto
                UpdateIdentCliente()
                'Capturamos cuando cambia la propiedad para llevarla a la columna
                AddHandler ItemDetail.IdentClienteChanged, AddressOf ItemDetail_IdentClienteChanged

                'Inicializamos las columnas con sus valores del objeto
                UpdateOtroValor()
                'Capturamos cuando cambia la propiedad para llevarla a la columna
                AddHandler ItemDetail.OtroValorChanged, AddressOf ItemDetail_OtroValorChanged

            End Sub

#Region "Propiedad: Requerida"
            ''' <summary>
            ''' All five Update methods share this shape: the cell write is bracketed by the base
            ''' BeginInitData and EndInitData, and the two calls must stay paired.
            ''' </summary>
            Private Sub UpdateRequerida()
                BeginInitData()
                Item(DTEdit.p_dtcRequerida) = ItemDetail.Requerida
                EndInitData()
            End Sub

            Private Sub ItemDetail_RequeridaChanged(ByVal Sender As cBaseFD, ByVal e As EventsFD.cArgumentSourceEvent)
                UpdateRequerida()
            End Sub
#End Region

#Region "Propiedad: Tipo"
            Private Sub UpdateTipo()
                BeginInitData()
                Item(DTEdit.p_dtcTipo) = ItemDetail.Tipo
                EndInitData()
            End Sub

            Private Sub ItemDetail_TipoChanged(ByVal Sender As cBaseFD, ByVal e As EventsFD.cArgumentSourceEvent)
                UpdateTipo()
            End Sub
#End Region

#Region "Propiedad: Orden"
            Private Sub UpdateOrden()
                BeginInitData()
                Item(DTEdit.p_dtcOrden) = ItemDetail.Orden
                EndInitData()
            End Sub

            Private Sub ItemDetail_OrdenChanged(ByVal Sender As cBaseFD, ByVal e As EventsFD.cArgumentSourceEvent)
                UpdateOrden()
            End Sub
#End Region

#Region "Propiedad: IdentCliente"
            Private Sub UpdateIdentCliente()
                BeginInitData()
                Item(DTEdit.p_dtcIdentCliente) = ItemDetail.IdentCliente
                EndInitData()
            End Sub

            Private Sub ItemDetail_IdentClienteChanged(ByVal Sender As cBaseFD, ByVal e As EventsFD.cArgumentSourceEvent)
                UpdateIdentCliente()
            End Sub
#End Region

#Region "Propiedad: OtroValor"
            Private Sub UpdateOtroValor()
                BeginInitData()
                Item(DTEdit.p_dtcOtroValor) = ItemDetail.OtroValor
                EndInitData()
            End Sub

            Private Sub ItemDetail_OtroValorChanged(ByVal Sender As cBaseFD, ByVal e As EventsFD.cArgumentSourceEvent)
                UpdateOtroValor()
            End Sub
#End Region

            ''' <summary>
            ''' IniDataRow runs after the base constructor has stored the question, because it reads
            ''' ItemDetail to seed the cells.
            ''' </summary>
            Public Sub New(ByVal rb As System.Data.DataRowBuilder, ByVal objDetail As cFormularioEncuestaCuestion)
                MyBase.New(rb, objDetail)
                IniDataRow()
            End Sub

        End Class

    End Class

#End Region

    ''' <summary>
    ''' Creates a new question bound to this collection; the base class calls this to make its
    ''' detail items.
    ''' </summary>
    Public Overrides Function NewDetailCollection() As brasaRio.BradeRen.cBaseFD.cDetailsFD
        Return New cFormularioEncuestaCuestion(Me)
    End Function

    ''' <summary>
    ''' Typed positional access; this is also the Me(intCount) used by the ordering methods below.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal Index As Integer) As cFormularioEncuestaCuestion
        Get
            Return DirectCast(MyBase.Item(Index), cFormularioEncuestaCuestion)
        End Get
    End Property

    ''' <summary>
    ''' Typed lookup by Identifier, delegated to the base collection.
    ''' </summary>
    Public Shadows ReadOnly Property ItemID(ByVal Identifier As Integer) As cFormularioEncuestaCuestion
        Get
            Return DirectCast(MyBase.ItemID(Identifier), cFormularioEncuestaCuestion)
        End Get
    End Property

    ''' <summary>
    ''' Accepts only questions and returns the base Add result unchanged.
    ''' </summary>
    Public Function Add(ByVal Detail As cFormularioEncuestaCuestion) As Integer
        Return MyBase.Add(Detail)
    End Function

    ''' <summary>
    ''' Typed access to the owning form, cast from the base container.
    ''' </summary>
    Public Shadows ReadOnly Property Container() As cFormularioEncuesta
        Get
            Return DirectCast(MyBase.Container, cFormularioEncuesta)
        End Get
    End Property

    Public Sub New(ByVal objContainer As cFormularioEncuesta)
        MyBase.New(objContainer)
    End Sub

    ''' <summary>
    ''' Table name used in the OleDb SELECT below.
    ''' </summary>
    Public Overrides ReadOnly Property NameTable() As String
        Get
            Return "FORMULARIOENCUESTACUESTION"
        End Get
    End Property

    ''' <summary>
    ''' Builds the load query for the containers listed in strIDs. The SQL provider uses the base
    ''' command, OleDb gets a hand-built one, and any other provider gets Nothing.
    ''' </summary>
    Protected Overrides Function SelectSqlCommand(ByVal strIDs As String) As System.Data.IDbCommand
        Select Case Nucleo.TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.SQL
                Return MyBase.SelectSqlCommand(strIDs)
            Case Nucleo.enumTypeProvaiderBD.OleDb
                ' The last character of strIDs is dropped, so "3,7," becomes "3,7" inside IN(). An
                ' empty strIDs makes Substring throw ArgumentOutOfRangeException.
                strIDs = strIDs.Substring(0, strIDs.Length - 1)
                ' The container key is aliased to Container and the other fields match the table's
                ' column names.
                Dim cmdSelect As New OleDbCommand("SELECT Identifier, IDFormularioEncuesta As [Container], [Requerida], [Tipo], [Orden], [IdentCliente], [OtroValor] FROM " & NameTable & " WHERE IDFormularioEncuesta IN(" & strIDs & ")", DirectCast(brasaRio.Config.Common.Config.ConnectionBD, OleDbConnection))
                cmdSelect.CommandType = CommandType.Text
                ' The command joins the current transaction from GetTransaction, so it reads
                ' within the same transaction.
                cmdSelect.Transaction = DirectCast(GetTransaction(), OleDbTransaction)
                Return cmdSelect
            Case Else
                Return Nothing
        End Select
    End Function

    Private p_objDataTableEditFormularioEncuestaCuestion As DataTableEditFormularioEncuestaCuestion

    ''' <summary>
    ''' Created on first call and cached, so every caller shares one table and its rows.
    ''' </summary>
    Public Function DTEdit() As DataTableEditFormularioEncuestaCuestion
        If p_objDataTableEditFormularioEncuestaCuestion Is Nothing Then p_objDataTableEditFormularioEncuestaCuestion = New DataTableEditFormularioEncuestaCuestion(Me)
        Return p_objDataTableEditFormularioEncuestaCuestion
    End Function

    'Devuelve el próximo orden al último
    Friend Function ProximoOrden() As Integer
        ' With questions ordered 1, 2 and 4 the next order is 5; with no live questions it is 1.
        Return UltimoOrden() + 1
    End Function

    'Devuelve el último orden
    Public Function UltimoOrden() As Integer
        ' Takes the highest Orden over questions not marked UDeleted, starting from 0. With orders
        ' 1, 2 and 5 where 5 is deleted, it returns 2.
        Dim intUltimoOrden As Integer = 0
        For intCount As Integer = 0 To Count - 1
            'Hay que tener en cuenta que si está eliminado no se tiene en cuenta el ultimo orden
            If Me(intCount).StateItem <> cDetailsFD.enumStateDetail.UDeleted AndAlso intUltimoOrden < Me(intCount).Orden Then intUltimoOrden = Me(intCount).Orden
        Next
        Return intUltimoOrden
    End Function

    'Eventos
    Private Sub cCollectionFormularioEncuestaCuestion_eAfterItemDeleted(ByVal Sender As cBaseFD.cCollectionDetailsFD, ByVal e As EventsFD.cArgumentItemEvent) Handles Me.eAfterItemDeleted
        'Cogemos la cuestión eliminada
        If Not Sender.OpeningOrSaving Then
            ' Deletions made while the collection is opening or saving do not reorder.
            ReOrdenarCuestiones(DirectCast(e.Item, cFormularioEncuestaCuestion))
        End If
    End Sub

    'Reordena las preguntas. (cuando eliminamos/añadimos preguntas por medio de la colección esto no funciona).
    Private Sub ReOrdenarCuestiones(ByVal objCuestionEliminada As cFormularioEncuestaCuestion)
        'Hay que tener en cuenta que si la cuestión era la última no hay que reordenar.
        If objCuestionEliminada.Orden <> UltimoOrden() + 1 Then ReOrdenarCuestiones(objCuestionEliminada.Orden)
    End Sub

    'Reordena la preguntas desde el orden que nos pasan
    Private Sub ReOrdenarCuestiones(ByVal intOrdenEliminado As Integer)
        ' Every question above the removed order moves down one, including items in any state, so
        ' orders 1, 3 and 4 after removing 2 become 1, 2 and 3. The removed question keeps its own
        ' Orden because it is not greater.
        For intCount As Integer = 0 To Count - 1
            If Me(intCount).Orden > intOrdenEliminado Then Me(intCount).Orden -= 1
        Next
    End Sub

End Class
