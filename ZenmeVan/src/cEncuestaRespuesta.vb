''' <summary>
''' Represents one answer of a survey: a question id, an answer text, an optional value id and a
''' Boolean flag. Each property setter validates the value and raises its own Changed event only
''' when the value differs, which keeps the DataRowEditEncuestaRespuesta that mirrors it in step.
''' LoadDataProperties fills the fields straight from a DataRow, bypassing the setters.
''' InsertSqlCommand and UpdateSqlCommand build provider-specific commands from those fields and tie
''' each answer to its parent survey through Container.Identifier.
''' </summary>
Public Class cEncuestaRespuesta
  Inherits brasaRio.BradeRen.cBaseFD.cDetailsFD

#Region " Propiedades "

  ''' <summary>
  ''' Each backing field is paired with a Changed event that the DataTableEdit row subscribes to.
  ''' </summary>
  Private p_intIDCuestion As Integer
  Public Event IDCuestionChanged As brasaRio.BradeRen.EventsFD.dPropertyChanged
  Private p_strRespuesta As String
  Public Event RespuestaChanged As brasaRio.BradeRen.EventsFD.dPropertyChanged
  Private p_boolOtroValor As Boolean
  Public Event OtroValorChanged As brasaRio.BradeRen.EventsFD.dPropertyChanged
  ''' <summary>
  ''' Nothing means no value was chosen; it maps to DBNull when loading from or writing to the
  ''' database.
  ''' </summary>
  Private p_intIDValor As Integer? = Nothing
  Public Event IDValorChanged As brasaRio.BradeRen.EventsFD.dPropertyChanged

#End Region

#Region " Métodos "

  ''' <summary>
  ''' The owning collection, whose Identifier is written as the parent survey id on insert.
  ''' </summary>
  Public Shadows ReadOnly Property Container() As cCollectionEncuestaRespuesta
    Get
      Return CType(MyBase.Container, cCollectionEncuestaRespuesta)
    End Get
  End Property

      Public Property IDCuestion() As Integer

          Get

              Return p_intIDCuestion

          End Get
          Set(ByVal Value As Integer)

              ' The value is compared before it is stored, so assigning the same value raises no
              ' event. The stored value is the one returned by ValidateInteger, not the raw input.
              If p_intIDCuestion <> Value Then
                  p_intIDCuestion = ValidateInteger("IDCuestion", Value, , , )
                  RaiseEvent IDCuestionChanged(Me, ArgumentPropertyChanged)
              End If

          End Set

      End Property

      Public Property Respuesta() As String

          Get

              Return p_strRespuesta

          End Get
          Set(ByVal Value As String)

              ' VB string comparison treats Nothing and "" as equal, so changing Respuesta between
              ' those two does nothing and raises no event.
              If p_strRespuesta <> Value Then
                  p_strRespuesta = ValidateString("Respuesta", Value, True, 255, )
                  RaiseEvent RespuestaChanged(Me, ArgumentPropertyChanged)
              End If

          End Set

      End Property

      Public Property OtroValor() As Boolean

          Get

              Return p_boolOtroValor

          End Get
          Set(ByVal Value As Boolean)

              If p_boolOtroValor <> Value Then
                  p_boolOtroValor = ValidateBoolean("OtroValor", Value)
                  RaiseEvent OtroValorChanged(Me, ArgumentPropertyChanged)
              End If

          End Set

      End Property

  Public Overrides ReadOnly Property NameTable() As String
    Get
      Return "ENCUESTARESPUESTA"
    End Get
  End Property

  ''' <summary>
  ''' Rejects Nothing with ArgumentNullException and any type other than cEncuestaRespuesta with
  ''' InvalidCastException.
  ''' </summary>
  Public Overrides Sub Clone(ByVal objSource As brasaRio.BradeRen.cBaseFD)

    If objSource Is Nothing Then Throw New ArgumentNullException("objSource")

    If TypeOf objSource Is cEncuestaRespuesta Then
      With CType(objSource, cEncuestaRespuesta)
      End With
    Else
      Throw New InvalidCastException
    End If

  End Sub

      Public Property IDValor() As Integer?

          Get

              Return p_intIDValor

          End Get
          Set(ByVal Value As Integer?)

              ' Equals is used because <> on two Integer? values gives Nothing when either side is
              ' Nothing. With Equals, Nothing to 5 counts as a change, and Nothing to Nothing does
              ' not.
              If Not p_intIDValor.Equals(Value) Then
                  p_intIDValor = Value
                  ' The value is stored as given, then checked through ValidateInteger, with
                  ' Nothing passed as 0.
                  ValidateInteger("IDValor", Value.GetValueOrDefault, , , )
                  RaiseEvent IDValorChanged(Me, ArgumentPropertyChanged)
              End If

          End Set

      End Property

#End Region

#Region " Constructores "

  Public Sub New(ByVal objContainer As cCollectionEncuestaRespuesta)

    MyBase.New(objContainer)

  End Sub

#End Region

#Region " Métodos "

  ''' <summary>
  ''' Assigns the fields directly, so loading raises no Changed events and skips the setters'
  ''' validation. A DBNull IDValor becomes Nothing; the other three columns go through the
  ''' PopertyValueBD helpers.
  ''' </summary>
  Protected Overrides Sub LoadDataProperties(ByVal drData As DataRow)

    p_intIDCuestion = brasaRio.Properties.PopertyValueBD.SetValueInteger(drData("IDCuestion"))
    p_strRespuesta = brasaRio.Properties.PopertyValueBD.SetValueString(drData("Respuesta"))
    If drData("IDValor") Is DBNull.Value Then
      p_intIDValor = Nothing
    Else
      p_intIDValor = CType(drData("IDValor"), Integer?)
    End If
    p_boolOtroValor = brasaRio.Properties.PopertyValueBD.SetValueBoolean(drData("OtroValor"))

  End Sub

  Protected Overrides Function InsertSqlCommand() As IDbCommand

    Select Case Nucleo.TypeProvaiderBD

      Case Nucleo.enumTypeProvaiderBD.SQL

        ' On SQL Server, the insert runs the stored procedure NameTable + "_SPI" inside the
        ' current transaction.
        Dim cmdInsert As New SqlClient.SqlCommand(Me.NameTable + "_SPI", CType(brasaRio.Config.Common.Config.ConnectionBD, SqlClient.SqlConnection))
        cmdInsert.CommandType = CommandType.StoredProcedure
        cmdInsert.Transaction = CType(Me.GetTransaction(), SqlClient.SqlTransaction)

        ' @IDNew is an output parameter, so the procedure returns the newly assigned id through
        ' it.
        With cmdInsert.Parameters.Add(New SqlClient.SqlParameter("@IDNew", SqlDbType.Int))
          .Direction = ParameterDirection.Output
        End With

        With cmdInsert.Parameters.Add("@IDContainer", SqlDbType.Int)
          .Value = Me.Container.Identifier
        End With
        With cmdInsert.Parameters.Add("@IDCuestion", SqlDbType.Int)
          .Value = p_intIDCuestion
        End With
        With cmdInsert.Parameters.Add("@Respuesta", SqlDbType.VarChar)
          .Value = brasaRio.Properties.PopertyValueBD.GetValueString(p_strRespuesta)
        End With
        With cmdInsert.Parameters.Add("@IDValor", SqlDbType.Int)
          ' An IDValor with no value is sent as DBNull instead of 0.
          If p_intIDValor.HasValue Then
            .Value = p_intIDValor
          Else
            .Value = DBNull.Value
          End If
        End With
        With cmdInsert.Parameters.Add("@OtroValor", SqlDbType.Bit)
          .Value = p_boolOtroValor
        End With

        Return cmdInsert

      Case Nucleo.enumTypeProvaiderBD.OleDb

        ' OleDb parameters are positional, so the Parameters.Add calls below must follow the
        ' column order given here: container, question, answer, value id, flag. This path declares
        ' no output parameter for the new id.
        Dim cmdInsert As New OleDb.OleDbCommand("INSERT INTO [" + Me.NameTable + _
          "] ([IDEncuesta], [IDCuestion], [Respuesta], [IDValor], [OtroValor]) VALUES(?, ?, ?, ?, ?)", _
          CType(brasaRio.Config.Common.Config.ConnectionBD, System.Data.OleDb.OleDbConnection))
        cmdInsert.CommandType = CommandType.Text
        cmdInsert.Transaction = CType(Me.GetTransaction(), OleDb.OleDbTransaction)

        With cmdInsert.Parameters.Add("@IDContainer", OleDb.OleDbType.Integer)
          .Value = Me.Container.Identifier
        End With
        With cmdInsert.Parameters.Add("@IDCuestion", OleDb.OleDbType.Integer)
          .Value = p_intIDCuestion
        End With
        With cmdInsert.Parameters.Add("@Respuesta", OleDb.OleDbType.VarChar)
          .Value = brasaRio.Properties.PopertyValueBD.GetValueString(p_strRespuesta)
        End With
        With cmdInsert.Parameters.Add("@IDValor", OleDb.OleDbType.Integer)
          If p_intIDValor.HasValue Then
            .Value = p_intIDValor
          Else
            .Value = DBNull.Value
          End If
        End With
        With cmdInsert.Parameters.Add("@OtroValor", OleDb.OleDbType.Boolean)
          .Value = p_boolOtroValor
        End With

        Return cmdInsert

      Case Else
        Return Nothing
    End Select

  End Function

  Protected Overrides Function UpdateSqlCommand() As IDbCommand

    Select Case Nucleo.TypeProvaiderBD

      Case Nucleo.enumTypeProvaiderBD.SQL

        ' On SQL Server, the update calls the stored procedure NameTable + "_SPU" and identifies
        ' the row by Me.Identifier.
        Dim cmdUpdate As New SqlClient.SqlCommand(Me.NameTable + "_SPU", CType(brasaRio.Config.Common.Config.ConnectionBD, SqlClient.SqlConnection))
        cmdUpdate.CommandType = CommandType.StoredProcedure
        cmdUpdate.Transaction = CType(Me.GetTransaction(), SqlClient.SqlTransaction)

        With cmdUpdate.Parameters.Add("@Identifier", SqlDbType.Int)
          .Value = Me.Identifier
        End With
        With cmdUpdate.Parameters.Add("@IDCuestion", SqlDbType.Int)
          .Value = p_intIDCuestion
        End With
        With cmdUpdate.Parameters.Add("@Respuesta", SqlDbType.VarChar)
          .Value = brasaRio.Properties.PopertyValueBD.GetValueString(p_strRespuesta)
        End With
        With cmdUpdate.Parameters.Add("@IDValor", SqlDbType.Int)
          If p_intIDValor.HasValue Then
            .Value = p_intIDValor
          Else
            .Value = DBNull.Value
          End If
        End With
        With cmdUpdate.Parameters.Add("@OtroValor", SqlDbType.Bit)
          .Value = p_boolOtroValor
        End With

        Return cmdUpdate

      Case Nucleo.enumTypeProvaiderBD.OleDb

        ' The placeholders are positional, so Identifier is added last to match the WHERE clause
        ' after the four SET values. The parent survey id is not changed by an update.
        Dim cmdUpdate As New OleDb.OleDbCommand("UPDATE [" + Me.NameTable + _
          "] SET [IDCuestion] = ?, [Respuesta] = ?, [IDValor] = ?, [OtroValor] = ?" + _
          " WHERE Identifier = ?", _
          CType(brasaRio.Config.Common.Config.ConnectionBD, System.Data.OleDb.OleDbConnection))
        cmdUpdate.CommandType = CommandType.Text
        cmdUpdate.Transaction = CType(Me.GetTransaction(), OleDb.OleDbTransaction)

        With cmdUpdate.Parameters.Add("@IDCuestion", OleDb.OleDbType.Integer)
          .Value = p_intIDCuestion
        End With
        With cmdUpdate.Parameters.Add("@Respuesta", OleDb.OleDbType.VarChar)
          .Value = brasaRio.Properties.PopertyValueBD.GetValueString(p_strRespuesta)
        End With
        With cmdUpdate.Parameters.Add("@IDValor", OleDb.OleDbType.Integer)
          If p_intIDValor.HasValue Then
            .Value = p_intIDValor
          Else
            .Value = DBNull.Value
          End If
        End With
        With cmdUpdate.Parameters.Add("@OtroValor", OleDb.OleDbType.Boolean)
          .Value = p_boolOtroValor
        End With
        With cmdUpdate.Parameters.Add("@Identifier", OleDb.OleDbType.Integer)
          .Value = Me.Identifier
        End With

        Return cmdUpdate

      ' Any provider other than SQL Server or OleDb gets Nothing, the same as in InsertSqlCommand.
      Case Else
        Return Nothing
    End Select

  End Function

#End Region

End Class
