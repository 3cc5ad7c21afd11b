' Holds the translation details of one cFormularioEncuesta, loads them for a list of container
' identifiers, and exposes them through an editable DataTable. Rows of that table copy each
' detail's language, name, description and end message. They subscribe to the detail's change
' events to stay current. User edits in the Nombre, Descripcion and MensajeFin columns go back
' into the detail through the table's ColumnEditChanged handler. DTEdit builds the table lazily,
' once per collection, and ItemIdioma finds the translation for a language, by default the
' container's IdiomaTexto.
Option Strict On
Option Explicit On 

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Data.OleDb
Imports brasaRio.BradeRen
Imports brasaRio.BradeRen.EventsFD
Imports brasaRio.CollectionFD
Imports brasaRio.Properties

Public Class cCollectionFormularioEncuestaTraduccion
    Inherits cBaseFD.cCollectionDetailsFD

    ''' <summary>
    ''' Factory the base collection uses to create an empty detail owned by this collection.
    ''' </summary>
    Public Overrides Function NewDetailCollection() As cBaseFD.cDetailsFD
        Return New cFormularioEncuestaTraduccion(Me)
    End Function

    ''' <summary>
    ''' Typed view over the base indexer; DirectCast throws InvalidCastException if a stored item is
    ''' of another type.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal Index As Integer) As cFormularioEncuestaTraduccion
        Get
            Return DirectCast(MyBase.Item(Index), cFormularioEncuestaTraduccion)
        End Get
    End Property
    Public Shadows ReadOnly Property ItemID(ByVal Identifier As Integer) As cFormularioEncuestaTraduccion
        Get
            Return DirectCast(MyBase.ItemID(Identifier), cFormularioEncuestaTraduccion)
        End Get
    End Property

    ''' <summary>
    ''' Shadows the base Add so that, through this typed reference, only translation details can be
    ''' passed; it returns whatever the base Add returns.
    ''' </summary>
    Public Shadows Function Add(ByVal Detail As cFormularioEncuestaTraduccion) As Integer
        Return MyBase.Add(Detail)
    End Function

    ''' <summary>
    ''' Narrows the owner to cFormularioEncuesta; the parameterless ItemIdioma relies on it to reach
    ''' IdiomaTexto.
    ''' </summary>
    Public Shadows ReadOnly Property Container() As cFormularioEncuesta
        Get
            Return DirectCast(MyBase.Container, cFormularioEncuesta)
        End Get
    End Property
    Public Sub New(ByVal objContainer As cFormularioEncuesta)
        MyBase.New(objContainer)
    End Sub

    Public Overrides ReadOnly Property NameTable() As String
        Get
            Return "FORMULARIOENCUESTATRADUCCION"
        End Get
    End Property

    ''' <summary>
    ''' For SQL the base command is used unchanged, for OleDb a text query is built here, and any
    ''' other provider yields Nothing.
    ''' </summary>
    Protected Overrides Function SelectSqlCommand(ByVal strIDs As String) As System.Data.IDbCommand
        Select Case TypeProvaiderBD
            Case enumTypeProvaiderBD.SQL
                Return MyBase.SelectSqlCommand(strIDs)
            Case enumTypeProvaiderBD.OleDb
                ' Drops the last character of strIDs, so a list passed as "3,7," becomes "3,7"
                ' inside IN(...); an empty string would make Substring throw.
                strIDs = strIDs.Substring(0, strIDs.Length - 1)
                ' Returns the foreign key under the column name Container. The identifiers are
                ' spliced into the query text rather than passed as parameters.
                Dim sqlCmd As New OleDbCommand("SELECT Identifier, IDFormularioEncuesta As [Container], " & _
                    "[IDIdioma], [Nombre], [Descripcion], [MensajeFin] FROM " & NameTable & " WHERE IDFormularioEncuesta IN(" & strIDs & ")", DirectCast(brasaRio.Config.Common.Config.ConnectionBD, OleDbConnection))
                sqlCmd.CommandType = CommandType.Text
                ' Enlists the command in the transaction returned by GetTransaction, cast to the
                ' OleDb type.
                sqlCmd.Transaction = DirectCast(GetTransaction(), OleDbTransaction)
                Return sqlCmd
            Case Else
                Return Nothing
        End Select
    End Function

#Region " DataTableEdit "
    Private p_objDataTableEditFormularioEncuestaTraduccion As DataTableEditFormularioEncuestaTraduccion
    ''' <summary>
    ''' Creates the edit table on first call and returns the same instance afterwards, so all
    ''' callers share one table and its event subscriptions.
    ''' </summary>
    Public Function DTEdit() As DataTableEditFormularioEncuestaTraduccion
        If p_objDataTableEditFormularioEncuestaTraduccion Is Nothing Then _
            p_objDataTableEditFormularioEncuestaTraduccion = New DataTableEditFormularioEncuestaTraduccion(Me)

        Return p_objDataTableEditFormularioEncuestaTraduccion
    End Function
#End Region

    Public Class DataTableEditFormularioEncuestaTraduccion
        Inherits DataTableEdit
        Private p_dtcIdioma As DataColumn
        Private p_dtcNombre As DataColumn
        Private p_dtcDescripcion As DataColumn
        Private p_dtcMensajeFin As DataColumn

        ''' <summary>
        ''' All four columns are added before LoadDetails, because each row's constructor writes
        ''' into them through IniDataRow.
        ''' </summary>
        Private Sub InitClass()
            p_dtcIdioma = New DataColumn("Idioma", GetType(String))
            Columns.Add(p_dtcIdioma)
            p_dtcNombre = New DataColumn("Nombre", GetType(String))
            Columns.Add(p_dtcNombre)
            p_dtcDescripcion = New DataColumn("Descripcion", GetType(String))
            Columns.Add(p_dtcDescripcion)
            p_dtcMensajeFin = New DataColumn("MensajeFin", GetType(String))
            Columns.Add(p_dtcMensajeFin)
            LoadDetails()
        End Sub
        ''' <summary>
        ''' Pairs the new DataRow with DetailItemNewRow, the detail the base table is building a row
        ''' for.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New DataRowEditFormularioEncuestaTraduccion(builder, DirectCast(DetailItemNewRow, cFormularioEncuestaTraduccion))
        End Function
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(DataRowEditFormularioEncuestaTraduccion)
        End Function
        Public Sub New(ByVal objCollection As cCollectionFormularioEncuestaTraduccion)
            MyBase.New(objCollection)
            InitClass()
        End Sub
        Public Class DataRowEditFormularioEncuestaTraduccion
            Inherits DataTableEdit.DataRowEdit
            Public Overloads ReadOnly Property ItemDetail() As cFormularioEncuestaTraduccion
                Get
                    Return DirectCast(MyBase.ItemDetail, cFormularioEncuestaTraduccion)
                End Get
            End Property
            Public Overloads ReadOnly Property DTEdit() As DataTableEditFormularioEncuestaTraduccion
                Get
                    Return DirectCast(MyBase.DTEdit, DataTableEditFormularioEncuestaTraduccion)
                End Get
            End Property
            ''' <summary>
            ''' Each column is filled from the detail before its change event is hooked, so the row
            ''' starts in step and then follows later changes; the handlers are not removed here.
            ''' </summary>
            Private Sub IniDataRow()
                UpdateIdioma()
                AddHandler ItemDetail.IdiomaChanged, AddressOf ItemDetail_IdiomaChanged
                UpdateNombre()
                AddHandler ItemDetail.NombreChanged, AddressOf ItemDetail_NombreChanged
                UpdateDescripcion()
                AddHandler ItemDetail.DescripcionChanged, AddressOf ItemDetail_DescripcionChanged
                UpdateMensajeFin()
                AddHandler ItemDetail.MensajeFinChanged, AddressOf ItemDetail_MensajeFinChanged
            End Sub

            Private Sub UpdateIdioma()
                BeginInitData()
                ' Stores the Idioma text of the language object, or DBNull when the detail has no
                ' language.
                If ItemDetail.Idioma Is Nothing Then
                    Me(DTEdit.p_dtcIdioma) = DBNull.Value
                Else
                    Me(DTEdit.p_dtcIdioma) = ItemDetail.Idioma.Idioma
                End If
                EndInitData()
            End Sub
            Private Sub ItemDetail_IdiomaChanged(ByVal Sender As cBaseFD, ByVal e As cArgumentSourceEvent)
                UpdateIdioma()
            End Sub

            Private Sub UpdateNombre()
                BeginInitData()
                Me(DTEdit.p_dtcNombre) = ItemDetail.Nombre
                EndInitData()
            End Sub
            Private Sub ItemDetail_NombreChanged(ByVal Sender As cBaseFD, ByVal e As cArgumentSourceEvent)
                UpdateNombre()
            End Sub

            Private Sub UpdateDescripcion()
                BeginInitData()
                Me(DTEdit.p_dtcDescripcion) = ItemDetail.Descripcion
                EndInitData()
            End Sub
            Private Sub ItemDetail_DescripcionChanged(ByVal Sender As cBaseFD, ByVal e As cArgumentSourceEvent)
                UpdateDescripcion()
            End Sub

            Private Sub UpdateMensajeFin()
                BeginInitData()
                Me(DTEdit.p_dtcMensajeFin) = ItemDetail.MensajeFin
                EndInitData()
            End Sub
            Private Sub ItemDetail_MensajeFinChanged(ByVal Sender As cBaseFD, ByVal e As cArgumentSourceEvent)
                UpdateMensajeFin()
            End Sub

            Public Sub New(ByVal rb As System.Data.DataRowBuilder, ByVal objDetail As cFormularioEncuestaTraduccion)
                MyBase.New(rb, objDetail)
                Me.IniDataRow()
            End Sub
        End Class
        ''' <summary>
        ''' Pushes cell edits back to the detail. Edits to Idioma are ignored, so the language
        ''' changes only through the detail. For the other columns DBNull.ToString gives "", so
        ''' clearing a cell sets the property to an empty string.
        ''' </summary>
        Private Sub DataTableEdit_ColumnEditChanged(ByVal Sender As brasaRio.BradeRen.DataTableEdit, ByVal e As brasaRio.BradeRen.DataTableEdit.DataColumnEditChangedEvent) Handles Me.ColumnEditChanged

            If e.Column Is p_dtcIdioma Then Exit Sub
            If e.Column Is p_dtcNombre Then
                CType(e.DataRowEdit, DataRowEditFormularioEncuestaTraduccion).ItemDetail.Nombre = e.DataRowEdit(e.Column).ToString
                Exit Sub
            End If
            If e.Column Is p_dtcDescripcion Then
                CType(e.DataRowEdit, DataRowEditFormularioEncuestaTraduccion).ItemDetail.Descripcion = e.DataRowEdit(e.Column).ToString
                Exit Sub
            End If
            If e.Column Is p_dtcMensajeFin Then
                CType(e.DataRowEdit, DataRowEditFormularioEncuestaTraduccion).ItemDetail.MensajeFin = e.DataRowEdit(e.Column).ToString
                Exit Sub
            End If
        End Sub
    End Class
    ''' <summary>
    ''' Linear scan that returns the first item whose language has the same Identifier and skips
    ''' items with no language. It returns Nothing for a Nothing argument or no match. Example: with
    ''' languages 1, 2, 2 at indexes 0 to 2, asking for 2 returns index 1.
    ''' </summary>
    Public ReadOnly Property ItemIdioma(ByVal Idioma As cIdioma) As cFormularioEncuestaTraduccion
        Get
            If Idioma Is Nothing Then Return Nothing
            Dim i As Integer
            For i = 0 To Count - 1
                If Item(i).Idioma IsNot Nothing AndAlso Item(i).Idioma.Identifier = Idioma.Identifier Then
                    Return Item(i)
                End If
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Looks up the translation for the owning form's IdiomaTexto; the result is Nothing if that
    ''' language is Nothing or has no entry.
    ''' </summary>
    Public ReadOnly Property ItemIdioma() As cFormularioEncuestaTraduccion
        Get
            Return ItemIdioma(Me.Container.IdiomaTexto)
        End Get
    End Property

End Class
