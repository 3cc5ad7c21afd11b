' Keeps the cFormularioEncuestaIdioma details of one cFormularioEncuesta, each linking that
' container to one cIdioma. Details are read from table FORMULARIOENCUESTAIDIOMA through
' SelectSqlCommand and exposed by typed indexers. The iCollectionCheckList members add, map and
' remove details by language identifier. DTEdit builds one editable table for the collection, and
' each of its rows mirrors one detail plus a text column with the language. A row fills that
' column when it is built and again whenever its detail raises IdiomaChanged, so edits made
' through AddItem or the Idioma property reach the table.
Imports brasaRio
Imports brasaRio.BradeRen
Imports brasaRio.Properties
Imports brasaRio.Nucleo

Public Class cCollectionFormularioEncuestaIdioma
    Inherits cBaseFD.cCollectionDetailsFD
    Implements brasaRioCtl.CheckListFDII.iCollectionCheckList

    ''' <summary>
    ''' Each new detail gets this collection as its container, which AddItem relies on before it
    ''' sets the language.
    ''' </summary>
    Public Overrides Function NewDetailCollection() As BradeRen.cBaseFD.cDetailsFD
        Return New cFormularioEncuestaIdioma(Me)
    End Function

    ''' <summary>
    ''' Typed view of the base indexer by position: a Nothing from the base stays Nothing, and a
    ''' detail of any other class makes CType throw InvalidCastException.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal Index As Integer) As cFormularioEncuestaIdioma
        Get
            Return CType(MyBase.Item(Index), cFormularioEncuestaIdioma)
        End Get
    End Property

    ''' <summary>
    ''' Finds a detail by its stored Identifier, not by its position; IdentifierDetail depends on
    ''' this lookup.
    ''' </summary>
    Public Shadows ReadOnly Property ItemID(ByVal Identifier As Integer) As cFormularioEncuestaIdioma
        Get
            Return CType(MyBase.ItemID(Identifier), cFormularioEncuestaIdioma)
        End Get
    End Property

    Public Overloads Function Add(ByVal Detail As cFormularioEncuestaIdioma) As Integer
        Return MyBase.Add(Detail)
    End Function

    ''' <summary>
    ''' The constructor takes a cFormularioEncuesta, so this cast holds for collections built
    ''' through it.
    ''' </summary>
    Public Shadows ReadOnly Property Container() As cFormularioEncuesta
        Get
            Return CType(MyBase.Container, cFormularioEncuesta)
        End Get
    End Property

    Public Sub New(ByVal objContainer As cFormularioEncuesta)
        MyBase.New(objContainer)
    End Sub

    Public Overrides ReadOnly Property NameTable() As String
        Get
            ' Same table name as cFormularioEncuestaIdioma.NameTable, so the collection and its
            ' details read and write the same table.
            Return "FORMULARIOENCUESTAIDIOMA"
        End Get
    End Property

    Protected Overrides Function SelectSqlCommand(ByVal strIDs As String) As System.Data.IDbCommand

        ' SQL Server uses the base query; only OleDb gets a hand-built query, and any other
        ' provider gets Nothing.
        Select Case TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.SQL
                Return MyBase.SelectSqlCommand(strIDs)
            Case Nucleo.enumTypeProvaiderBD.OleDb
                ' Cuts the last character of strIDs, so "4,7," reaches the IN clause as "4,7"; an
                ' empty strIDs makes Substring throw ArgumentOutOfRangeException.
                strIDs = strIDs.Substring(0, strIDs.Length - 1)
                ' IDFormularioEncuesta comes back under the name Container, and IDIdioma is
                ' selected because each detail's LoadDataProperties reads drData("IDIdioma").
                Dim objCommand As New System.Data.OleDb.OleDbCommand("SELECT Identifier, IDFormularioEncuesta As [Container], [IDIdioma] FROM " & NameTable & " WHERE IDFormularioEncuesta IN(" & strIDs & ")", CType(brasaRio.Config.Common.Config.ConnectionBD, System.Data.OleDb.OleDbConnection))
                objCommand.CommandType = CommandType.Text
                ' The read joins the transaction from GetTransaction rather than running on its
                ' own.
                objCommand.Transaction = CType(GetTransaction(), OleDb.OleDbTransaction)
                Return objCommand
            Case Else
                Return Nothing
        End Select

    End Function

    Public Function DTEdit() As DataTableEditFormularioEncuestaIdioma

        ' Built on first call and cached, so every caller shares one table and its rows for this
        ' collection.
        If p_objDataTableEditFormularioEncuestaIdioma Is Nothing Then p_objDataTableEditFormularioEncuestaIdioma = New DataTableEditFormularioEncuestaIdioma(Me)
        Return p_objDataTableEditFormularioEncuestaIdioma

    End Function
    Private p_objDataTableEditFormularioEncuestaIdioma As DataTableEditFormularioEncuestaIdioma

#Region " Class DataTableEdit "
    Public Class DataTableEditFormularioEncuestaIdioma
        Inherits BradeRen.DataTableEdit

        Private p_dtcIdioma As DataColumn
        ''' <summary>
        ''' The column must exist before LoadDetails, because each row's constructor writes the
        ''' language into p_dtcIdioma.
        ''' </summary>
        Private Sub InitClass()
            p_dtcIdioma = New DataColumn("Idioma", GetType(String))
            MyBase.Columns.Add(p_dtcIdioma)
            LoadDetails()
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow
            ' Pairs the row being built with the detail the base exposes as DetailItemNewRow, so
            ' each row is tied to exactly one detail.
            Return New DataRowEditFormularioEncuestaIdioma(builder, CType(MyBase.DetailItemNewRow, cFormularioEncuestaIdioma))
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(DataRowEditFormularioEncuestaIdioma)
        End Function

        Public Sub New(ByVal objCollection As cCollectionFormularioEncuestaIdioma)
            MyBase.New(objCollection)
            InitClass()
        End Sub

        Private Sub DataTableEdit_ColumnEditChanged(ByVal Sender As BradeRen.DataTableEdit, ByVal e As BradeRen.DataTableEdit.DataColumnEditChangedEvent) Handles MyBase.ColumnEditChanged
            If e.Column Is p_dtcIdioma Then Exit Sub
        End Sub

#Region " DataRowEdit "
        Public Class DataRowEditFormularioEncuestaIdioma
            Inherits BradeRen.DataTableEdit.DataRowEdit

            Public Shadows ReadOnly Property ItemDetail() As cFormularioEncuestaIdioma
                Get
                    Return CType(MyBase.ItemDetail, cFormularioEncuestaIdioma)
                End Get
            End Property

            Public Overloads ReadOnly Property DTEdit() As DataTableEditFormularioEncuestaIdioma
                Get
                    Return CType(MyBase.DTEdit, DataTableEditFormularioEncuestaIdioma)
                End Get
            End Property

            ''' <summary>
            ''' Fills the column first and subscribes after, so later language changes on the detail
            ''' refresh this cell.
            ''' </summary>
            Private Sub IniDataRow()

                UpdateIdioma()
                AddHandler ItemDetail.IdiomaChanged, AddressOf ItemDetail_IdiomaChanged

            End Sub

#Region " Idioma "
            Private Sub UpdateIdioma()
                BeginInitData()
                ' A detail with no language shows DBNull; otherwise the column takes the cIdioma's
                ' own Idioma value.
                If ItemDetail.Idioma Is Nothing Then
                    Me.Item(DTEdit.p_dtcIdioma) = DBNull.Value
                Else
                    Me.Item(DTEdit.p_dtcIdioma) = ItemDetail.Idioma.Idioma
                End If
                EndInitData()
            End Sub

            Private Sub ItemDetail_IdiomaChanged(ByVal Sender As BradeRen.cBaseFD, ByVal e As BradeRen.EventsFD.cArgumentSourceEvent)
                UpdateIdioma()
            End Sub
#End Region

            ''' <summary>
            ''' The detail must be passed here, since IniDataRow reads ItemDetail straight away.
            ''' </summary>
            Public Sub New(ByVal rb As System.Data.DataRowBuilder, ByVal objDetail As cFormularioEncuestaIdioma)
                MyBase.New(rb, objDetail)
                IniDataRow()
            End Sub

        End Class
#End Region ' DataRowEdit 

    End Class
#End Region ' DataTableEdit

    Public Sub AddItem(ByVal intIdentifier As Integer) Implements brasaRioCtl.CheckListFDII.iCollectionCheckList.AddItem
        ' Built through NewDetailCollection, so the detail has this collection as container before
        ' it is added.
        Dim objItem As cFormularioEncuestaIdioma = CType(NewDetailCollection(), cFormularioEncuestaIdioma)
        ' Loads the stored cIdioma for the given identifier, and the Idioma setter raises
        ' IdiomaChanged if the link changes.
        objItem.Idioma = cIdioma.Open(intIdentifier)
        Add(objItem)
    End Sub

    Public Function IdentifierDetail(ByVal Detail As BradeRen.cBaseFD.cDetailsFD) As Integer Implements brasaRioCtl.CheckListFDII.iCollectionCheckList.IdentifierDetail
        ' Maps a detail to its language identifier by looking the detail up again through ItemID
        ' with its own Identifier.
        Return Me.ItemID(Detail.Identifier).Idioma.Identifier
    End Function

    Public Sub RemoveItem(ByVal intIdentifier As Integer) Implements brasaRioCtl.CheckListFDII.iCollectionCheckList.RemoveItem
        ' Linear scan: only the first detail whose language matches is deleted, and an identifier
        ' with no match leaves the collection unchanged.
        For intCount As Integer = 0 To Count - 1
            If Item(intCount).Idioma.Identifier = intIdentifier Then
                DeleteItem(Item(intCount))
                Exit For
            End If
        Next
    End Sub

End Class
