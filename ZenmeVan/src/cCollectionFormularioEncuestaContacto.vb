' Holds the contact links of one survey form and loads them from the FORMULARIOENCUESTACONTACTO
' table, filtered by the parents' ids. Typed members cast the base collection's items and
' container to this program's classes. The nested editable table adds a Contacto text column. Each
' of its rows shows its detail's contact name and rewrites that name whenever the detail raises
' ContactoChanged.
Imports brasaRio

Public Class cCollectionFormularioEncuestaContacto
    Inherits BradeRen.cBaseFD.cCollectionDetailsFD


    ''' <summary>
    ''' Supplies the concrete detail type for this collection, and each new detail is bound to this
    ''' collection as its container.
    ''' </summary>
    Public Overrides Function NewDetailCollection() As BradeRen.cBaseFD.cDetailsFD
        Return New cFormularioEncuestaContacto(Me)
    End Function

    ''' <summary>
    ''' Gives a typed view of the base indexer, and CType throws InvalidCastException if the stored
    ''' item is not a cFormularioEncuestaContacto.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal Index As Integer) As cFormularioEncuestaContacto
        Get
            Return CType(MyBase.Item(Index), cFormularioEncuestaContacto)
        End Get
    End Property

    Public Overloads ReadOnly Property ItemID(ByVal Identifier As Integer) _
            As cFormularioEncuestaContacto
        Get
            Return CType(MyBase.ItemID(Identifier), cFormularioEncuestaContacto)
        End Get
    End Property

    Public Overloads Function Add(ByVal Detail As cFormularioEncuestaContacto) As Integer
        Return MyBase.Add(Detail)
    End Function

    Public Shadows ReadOnly Property Container() As cFormularioEncuesta
        Get
            Return CType(MyBase.Container, cFormularioEncuesta)
        End Get
    End Property


    Public Sub New(ByVal objContainer As cFormularioEncuesta)
        MyBase.New(objContainer)
    End Sub

    ''' <summary>
    ''' Must equal the detail's NameTable, because loading here and the detail's inserts and updates
    ''' use the same table.
    ''' </summary>
    Public Overrides ReadOnly Property NameTable() As String
        Get
            Return "FORMULARIOENCUESTACONTACTO"
        End Get
    End Property

    ''' <summary>
    ''' SQL uses the base query, OleDb builds its own text query, and any other provider gets
    ''' Nothing.
    ''' </summary>
    Protected Overrides Function SelectSqlCommand(ByVal strIDs As String) As System.Data.IDbCommand
        Select Case Nucleo.TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.SQL
                Return MyBase.SelectSqlCommand(strIDs)
            Case Nucleo.enumTypeProvaiderBD.OleDb
                ' Drops the last character of the id list, so "3,7," becomes "3,7" inside IN(...),
                ' and an empty string makes Substring throw ArgumentOutOfRangeException.
                strIDs = strIDs.Substring(0, strIDs.Length - 1)
                ' The parent key is aliased as Container beside Identifier and IDContacto, and the
                ' ids are concatenated into the text rather than passed as parameters.
                Dim Cmd As New OleDb.OleDbCommand("SELECT Identifier, IDFormularioEncuesta As [Container], " & _
                                "[IDContacto] FROM " & _
                                NameTable & _
                                " WHERE IDFormularioEncuesta IN(" & strIDs & ")", Config.Common.Config.ConnectionBD)
                Cmd.CommandType = CommandType.Text
                Cmd.Transaction = GetTransaction()

                Return Cmd
            Case Else
                Return Nothing
        End Select
    End Function

    Private p_objDataTableEditFormularioEncuestaContacto As DataTableEditFormularioEncuestaContacto
    ''' <summary>
    ''' The table is built on the first call and cached, so every later call returns the same table
    ''' with its row subscriptions.
    ''' </summary>
    Public Function DTEdit() As DataTableEditFormularioEncuestaContacto
        If p_objDataTableEditFormularioEncuestaContacto Is Nothing Then
            p_objDataTableEditFormularioEncuestaContacto = New DataTableEditFormularioEncuestaContacto(Me)
        End If
        Return p_objDataTableEditFormularioEncuestaContacto
    End Function

    Public Class DataTableEditFormularioEncuestaContacto
        Inherits BradeRen.DataTableEdit

        Private p_dtcContacto As DataColumn

        ''' <summary>
        ''' The Contacto column is added before LoadDetails because each row's constructor writes
        ''' into it, and reversing the order would fail on the first row.
        ''' </summary>
        Private Sub InitClass()
            p_dtcContacto = New DataColumn("Contacto", GetType(System.String))
            Columns.Add(p_dtcContacto)

            LoadDetails()
        End Sub

        ''' <summary>
        ''' Pairs the row being built with the detail the base exposes through DetailItemNewRow, and
        ''' GetRowType must name the same row class.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New DataRowEditFormularioEncuestaContacto(builder, CType(DetailItemNewRow, cFormularioEncuestaContacto))
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(DataRowEditFormularioEncuestaContacto)
        End Function

        Public Sub New(ByVal objCollection As cCollectionFormularioEncuestaContacto)
            MyBase.New(objCollection)
            InitClass()
        End Sub

        Private Sub DataTableEdit_ColumnEditChanged(ByVal Sender As BradeRen.DataTableEdit, _
                ByVal e As BradeRen.DataTableEdit.DataColumnEditChangedEvent) Handles MyBase.ColumnEditChanged
            If e.Column Is p_dtcContacto Then Return


        End Sub

        Public Class DataRowEditFormularioEncuestaContacto
            Inherits BradeRen.DataTableEdit.DataRowEdit

            Public Overloads ReadOnly Property ItemDetail() As cFormularioEncuestaContacto
                Get
                    Return CType(MyBase.ItemDetail, cFormularioEncuestaContacto)
                End Get
            End Property

            Public Overloads ReadOnly Property DTEdit() As DataTableEditFormularioEncuestaContacto
                Get
                    Return CType(MyBase.DTEdit, DataTableEditFormularioEncuestaContacto)
                End Get
            End Property


            ''' <summary>
            ''' The cell is filled first and the handler subscribed after it, so the row follows
            ''' every later ContactoChanged from its detail.
            ''' </summary>
            Private Sub IniDataRow()
                UpdateContacto()

                AddHandler ItemDetail.ContactoChanged, AddressOf ItemDetail_ContactoChanged
            End Sub

            Private Sub UpdateContacto()
                ' The write sits inside BeginInitData/EndInitData. A missing contact gives DBNull
                ' and any other contact gives its Nombre, read through the detail's Contacto
                ' getter.
                BeginInitData()
                If ItemDetail.Contacto Is Nothing Then
                    Me.Item(DTEdit.p_dtcContacto) = DBNull.Value
                Else
                    Me.Item(DTEdit.p_dtcContacto) = ItemDetail.Contacto.Nombre
                End If
                EndInitData()
            End Sub

            Private Sub ItemDetail_ContactoChanged(ByVal Sender As BradeRen.cBaseFD, _
                    ByVal e As BradeRen.EventsFD.cArgumentSourceEvent)
                UpdateContacto()
            End Sub


            ''' <summary>
            ''' Wiring runs inside the constructor, so a row is linked to its detail as soon as the
            ''' builder creates it.
            ''' </summary>
            Public Sub New(ByVal rb As System.Data.DataRowBuilder, ByVal objDetail As cFormularioEncuestaContacto)
                MyBase.New(rb, objDetail)
                IniDataRow()
            End Sub
        End Class
    End Class
End Class
