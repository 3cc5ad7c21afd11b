''' <summary>
''' Holds the answer details (cEncuestaRespuesta) that belong to one cEncuesta, and exposes them as
''' an editable DataTable. The nested DataTableEditEncuestaRespuesta defines four columns and builds
''' one DataRowEditEncuestaRespuesta per detail. Each row copies its object's values into its cells
''' and subscribes to the object's Changed events, so object changes reach the grid. Cell edits
''' travel the other way through DataTableEdit_ColumnEditChanged into the object's setters. Loading
''' uses SelectSqlCommand, which defers to the base command on SQL Server and builds its own query
''' on OleDb.
''' </summary>
Public Class cCollectionEncuestaRespuesta
  Inherits brasaRio.BradeRen.cBaseFD.cCollectionDetailsFD

#Region "  DEFINICIÓN DEL DATATABLE EDITABLE "

  Public Class DataTableEditEncuestaRespuesta

    Inherits brasaRio.BradeRen.DataTableEdit

#Region "  DEFINICIÓN DEL DATAROWEDIT "

    Public Class DataRowEditEncuestaRespuesta

      Inherits brasaRio.BradeRen.DataTableEdit.DataRowEdit

#Region " Propiedades del Objeto de Negocio "

      ''' <summary>
      ''' Narrows the base ItemDetail to the answer object this row mirrors; every Update method
      ''' reads its value from here.
      ''' </summary>
      Public Shadows ReadOnly Property ItemDetail() As cEncuestaRespuesta
        Get
          Return CType(MyBase.ItemDetail, cEncuestaRespuesta)
        End Get
      End Property

      ''' <summary>
      ''' Typed access to the owning table, needed to reach its private column fields
      ''' (p_dtcIDCuestion and the rest) from inside the nested row class.
      ''' </summary>
      Public Shadows ReadOnly Property DTEdit() As DataTableEditEncuestaRespuesta
        Get
          Return CType(MyBase.DTEdit, DataTableEditEncuestaRespuesta)
        End Get
      End Property

#Region " IDCuestion "

      ''' <summary>
      ''' Copies the object's IDCuestion into its cell. The same pattern holds for the other three
      ''' Update methods: each writes one column between BeginInitData and EndInitData.
      ''' </summary>
      Private Sub UpdateIDCuestion()

        BeginInitData()
        Me(Me.DTEdit.p_dtcIDCuestion) = ItemDetail.IDCuestion
        EndInitData()

      End Sub

      ''' <summary>
      ''' Runs when the object raises IDCuestionChanged, whether from code or from a cell edit
      ''' routed back through ColumnEditChanged. The setter only raises the event when the value
      ''' really changes, so a value that comes back unchanged goes no further.
      ''' </summary>
      Private Sub ItemDetail_IDCuestionChanged(ByVal Sender As brasaRio.BradeRen.cBaseFD, ByVal e As brasaRio.BradeRen.EventsFD.cArgumentSourceEvent)
        Me.UpdateIDCuestion()
      End Sub

#End Region

#Region " Respuesta "

      Private Sub UpdateRespuesta()

        BeginInitData()
        Me(Me.DTEdit.p_dtcRespuesta) = ItemDetail.Respuesta
        EndInitData()

      End Sub

      Private Sub ItemDetail_RespuestaChanged(ByVal Sender As brasaRio.BradeRen.cBaseFD, ByVal e As brasaRio.BradeRen.EventsFD.cArgumentSourceEvent)
        Me.UpdateRespuesta()
      End Sub

#End Region

#Region " IDValor "

      Private Sub UpdateIDValor()

        BeginInitData()
        ' Boxing an Integer? that has no value yields Nothing, so If falls through to DBNull.Value
        ' and the cell shows as empty. For example, IDValor = 7 stores 7, and IDValor = Nothing
        ' stores DBNull.
        Me(Me.DTEdit.p_dtcIDValor) = If(CObj(ItemDetail.IDValor), DBNull.Value)
        EndInitData()

      End Sub

      Private Sub ItemDetail_IDValorChanged(ByVal Sender As brasaRio.BradeRen.cBaseFD, ByVal e As brasaRio.BradeRen.EventsFD.cArgumentSourceEvent)
        Me.UpdateIDValor()
      End Sub

#End Region

#Region " OtroValor "

      Private Sub UpdateOtroValor()

        BeginInitData()
        Me(Me.DTEdit.p_dtcOtroValor) = ItemDetail.OtroValor
        EndInitData()

      End Sub

      Private Sub ItemDetail_OtroValorChanged(ByVal Sender As brasaRio.BradeRen.cBaseFD, ByVal e As brasaRio.BradeRen.EventsFD.cArgumentSourceEvent)
        Me.UpdateOtroValor()
      End Sub

#End Region

#End Region

#Region " Constructores "

      ''' <summary>
      ''' For each property, the cell is filled from the object first and the handler attached
      ''' afterwards. The row therefore starts in step with the object and follows every later
      ''' change.
      ''' </summary>
      Private Sub IniDataRow()

        Me.UpdateIDCuestion()
        AddHandler ItemDetail.IDCuestionChanged, AddressOf Me.ItemDetail_IDCuestionChanged
        Me.UpdateRespuesta()
        AddHandler ItemDetail.RespuestaChanged, AddressOf Me.ItemDetail_RespuestaChanged
        Me.UpdateIDValor()
        AddHandler ItemDetail.IDValorChanged, AddressOf Me.ItemDetail_IDValorChanged
        Me.UpdateOtroValor()
        AddHandler ItemDetail.OtroValorChanged, AddressOf Me.ItemDetail_OtroValorChanged

      End Sub

      ''' <summary>
      ''' The base constructor must run first so ItemDetail is set before IniDataRow reads it.
      ''' </summary>
      Public Sub New(ByVal rb As DataRowBuilder, ByVal objDetail As cEncuestaRespuesta)

        MyBase.New(rb, objDetail)
        IniDataRow()

      End Sub

#End Region

    End Class

#End Region

#Region " Propiedades "

    ''' <summary>
    ''' These column references are kept so ColumnEditChanged can find the edited column by identity
    ''' and rows can address their cells directly.
    ''' </summary>
    Private p_dtcIDCuestion As DataColumn
    Private p_dtcRespuesta As DataColumn
    Private p_dtcIDValor As DataColumn
    Private p_dtcOtroValor As DataColumn

#End Region

#Region " Métodos "

    ''' <summary>
    ''' The four columns are created before LoadDetails runs. Each DataRowEditEncuestaRespuesta
    ''' writes into these column fields as soon as it is constructed, so the columns must already
    ''' exist.
    ''' </summary>
    Private Sub InitClass()

      p_dtcIDCuestion = New DataColumn("IDCuestion", GetType(Integer))
      Me.Columns.Add(p_dtcIDCuestion)
      p_dtcRespuesta = New DataColumn("Respuesta", GetType(String))
      Me.Columns.Add(p_dtcRespuesta)
      p_dtcIDValor = New DataColumn("IDValor", GetType(Integer))
      Me.Columns.Add(p_dtcIDValor)
      p_dtcOtroValor = New DataColumn("OtroValor", GetType(Boolean))
      Me.Columns.Add(p_dtcOtroValor)
      LoadDetails()

    End Sub

    ''' <summary>
    ''' The DataTable calls this for every new row. The answer object paired with the row comes from
    ''' the base class's DetailItemNewRow.
    ''' </summary>
    Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow

      Return New DataRowEditEncuestaRespuesta(builder, CType(DetailItemNewRow, cEncuestaRespuesta))

    End Function

    ''' <summary>
    ''' Reports the row class, matching the type that NewRowFromBuilder creates.
    ''' </summary>
    Protected Overrides Function GetRowType() As System.Type

      Return GetType(DataRowEditEncuestaRespuesta)

    End Function

    Private Sub DataTableEdit_ColumnEditChanged(ByVal Sender As brasaRio.BradeRen.DataTableEdit, ByVal e As brasaRio.BradeRen.DataTableEdit.DataColumnEditChangedEvent) Handles MyBase.ColumnEditChanged

      ' Columns are matched by reference, not by name. The edited cell's value is written to the
      ' matching property of the row's object. That setter then raises its Changed event, which
      ' calls the row's Update method with the validated value.
      If e.Column Is p_dtcIDCuestion Then
        CType(e.DataRowEdit, DataRowEditEncuestaRespuesta).ItemDetail.IDCuestion = CInt(e.DataRowEdit(e.Column))
      ElseIf e.Column Is p_dtcRespuesta Then
        CType(e.DataRowEdit, DataRowEditEncuestaRespuesta).ItemDetail.Respuesta = e.DataRowEdit(e.Column).ToString
      ElseIf e.Column Is p_dtcIDValor Then
        ' IDValor is converted to Integer? because the object's property is nullable; a cleared
        ' cell gives Nothing. The other three columns are converted to plain values.
        CType(e.DataRowEdit, DataRowEditEncuestaRespuesta).ItemDetail.IDValor = If(IsDBNull(e.DataRowEdit(e.Column)), Nothing, CType(e.DataRowEdit(e.Column), Integer?))
      ElseIf e.Column Is p_dtcOtroValor Then
        CType(e.DataRowEdit, DataRowEditEncuestaRespuesta).ItemDetail.OtroValor = CBool(e.DataRowEdit(e.Column))
      End If

    End Sub

#End Region

#Region " Constructores "

    Public Sub New(ByVal objCollection As cCollectionEncuestaRespuesta)

      MyBase.New(objCollection)
      InitClass()

    End Sub

#End Region

  End Class

#End Region

#Region " Propiedades "

  ''' <summary>
  ''' Cache for the editable table; DTEdit creates it on the first call.
  ''' </summary>
  Private p_objDataTableEditEncuestaRespuesta As DataTableEditEncuestaRespuesta

#End Region

#Region " Métodos "

  ''' <summary>
  ''' Each new detail gets this collection as its container, which later supplies the parent survey
  ''' id in insert commands.
  ''' </summary>
  Public Overrides Function NewDetailCollection() As brasaRio.BradeRen.cBaseFD.cDetailsFD

    Return New cEncuestaRespuesta(Me)

  End Function

  ''' <summary>
  ''' Typed index access over the base list; the cast assumes every stored item is a
  ''' cEncuestaRespuesta.
  ''' </summary>
  Default Public Shadows ReadOnly Property Item(ByVal Index As Integer) As cEncuestaRespuesta
    Get
      Return CType(MyBase.Item(Index), cEncuestaRespuesta)
    End Get
  End Property

  ''' <summary>
  ''' Typed overload that only accepts answer details, so other detail types cannot be added through
  ''' this signature.
  ''' </summary>
  Public Overloads Function Add(ByVal Detail As cEncuestaRespuesta) As Integer

    Return MyBase.Add(Detail)

  End Function

  Public Shadows ReadOnly Property Container() As cEncuesta
    Get
      Return CType(MyBase.Container, cEncuesta)
    End Get
  End Property

  ''' <summary>
  ''' Looks up a detail by its database Identifier rather than by position.
  ''' </summary>
  Public Shadows ReadOnly Property ItemID(ByVal Identifier As Integer) As cEncuestaRespuesta
    Get
      Return CType(MyBase.ItemID(Identifier), cEncuestaRespuesta)
    End Get
  End Property

#End Region

#Region " Constructores "

  Public Sub New(ByVal objContainer As cEncuesta)
    MyBase.New(objContainer)
  End Sub

#End Region

#Region " Propiedades "

  ''' <summary>
  ''' Table name shared with cEncuestaRespuesta.NameTable and used in the OleDb select.
  ''' </summary>
  Public Overrides ReadOnly Property NameTable() As String
    Get
      Return "ENCUESTARESPUESTA"
    End Get
  End Property

#End Region

#Region " Métodos "

  ''' <summary>
  ''' Returns the command that loads answers for a set of surveys. Any provider other than SQL
  ''' Server or OleDb gets Nothing.
  ''' </summary>
  Protected Overrides Function SelectSqlCommand(ByVal strIDs As String) As IDbCommand

    Select Case Nucleo.TypeProvaiderBD
      Case Nucleo.enumTypeProvaiderBD.SQL
        Return MyBase.SelectSqlCommand(strIDs)
      Case Nucleo.enumTypeProvaiderBD.OleDb
        ' The last character of strIDs is dropped before the text goes into IN(...). For example,
        ' "5,7," becomes "5,7", so the caller's list is expected to end with one extra character.
        strIDs = strIDs.Substring(0, strIDs.Length - 1)
        ' IDEncuesta is returned under the name Container, alongside Identifier and the four data
        ' columns.
        Dim cmdSelect As New OleDb.OleDbCommand("SELECT Identifier, IDEncuesta As [Container], [IDCuestion], [Respuesta], [IDValor], [OtroValor] FROM " + _
                                         Me.NameTable + _
                                         " WHERE IDEncuesta IN(" + strIDs + ")", _
                                         CType(brasaRio.Config.Common.Config.ConnectionBD, System.Data.OleDb.OleDbConnection))
        cmdSelect.CommandType = CommandType.Text
        ' The command joins the current transaction, if any, from GetTransaction.
        cmdSelect.Transaction = CType(Me.GetTransaction(), OleDb.OleDbTransaction)
        Return cmdSelect
      Case Else
        Return Nothing
    End Select

  End Function

  ''' <summary>
  ''' Lazily creates a single editable table per collection and returns that same instance on every
  ''' later call.
  ''' </summary>
  Public Function DTEdit() As DataTableEditEncuestaRespuesta

    If p_objDataTableEditEncuestaRespuesta Is Nothing Then
      p_objDataTableEditEncuestaRespuesta = New DataTableEditEncuestaRespuesta(Me)
    End If

    Return p_objDataTableEditEncuestaRespuesta

  End Function

#End Region

End Class
