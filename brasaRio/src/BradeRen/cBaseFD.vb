' Base types for objects that load from and save to database tables through either OleDb or
' SqlClient, picked by Common.Config.TypeConnection. A load is run by one root object, stored in
' Common.Config.ClassOpening. Every object opened while it runs registers there under its class
' name and identifier. The root then fetches the pending identifiers of each class in batched
' SELECTs and pushes each returned row into its object, repeating until a pass registers nothing
' new. Edits travel upward: property setters call the Validate helpers, which raise eChanged, and
' each container listens to its children and sets a collection-changed flag. A save attaches one
' cTransactionFD to every object it writes, and the transaction's commit or rollback events then
' settle identifiers, change flags and detail states.
Imports brasaRio.BD
Imports brasaRio.BradeRen.EventsFD
Imports brasaRio.Utils.cUtils
Imports brasaRio.Properties
Imports brasaRio.Properties.PropertyValidation
Imports brasaRio.Config
Imports brasaRio.Config.cConfig
Imports System.Text

Namespace BradeRen
#Region "cBaseFD"
    ''' <summary>
    ''' Abstract root of every persisted object. Type is fixed at construction, and that role
    ''' (master, master data, detail collection or detail) decides how the object opens, saves and
    ''' records its changes.
    ''' </summary>
    Public MustInherit Class cBaseFD
        Implements IDisposable

#Region " Dispose "

        Private Shared ColL As Integer
        Const o As Int32 = 1500

        Public Sub Dispose() Implements IDisposable.Dispose
            ' No cambie este código. Coloque el código de limpieza en Dispose(ByVal disposing As Boolean)
            Dispose(True)
            ' Finalization is suppressed because Dispose(True) has already released everything the
            ' finalizer would.
            GC.SuppressFinalize(Me)
        End Sub

        ''' <summary>
        ''' Detaches this object from each registered child, disposes the children, then drops its
        ''' references to the load registry, the transaction and the child list. Children are
        ''' touched only when disposing is True, because during finalization they may already have
        ''' been collected.
        ''' </summary>
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            ' The Nothing test makes a second Dispose call harmless, since the first one sets the
            ' child list to Nothing further down.
            If disposing AndAlso p_arrListCollectionAndMasterData IsNot Nothing Then
                Dim objC As cBaseFD
                For Each objC In p_arrListCollectionAndMasterData
                    ' The handler is removed before disposal so that events the child raises later
                    ' no longer reach this container.
                    RemoveHandler objC.eChanged, AddressOf ThrowEventChanged
                    objC.Dispose()
                Next
            End If
            p_hshClases = Nothing
            objAbrir = Nothing
            p_sqlTransactionFD = Nothing
            p_arrListCollectionAndMasterData = Nothing
        End Sub

        ''' <summary>
        ''' Runs only when Dispose was never called; it clears references but leaves the children
        ''' alone.
        ''' </summary>
        Protected Overrides Sub Finalize()
            ' No cambie este código. Coloque el código de limpieza en Dispose(ByVal disposing As Boolean)
            Dispose(False)
            MyBase.Finalize()
        End Sub

#End Region

#Region " Atributos "

        ''' <summary>
        ''' Set once by the constructor and never changed afterwards.
        ''' </summary>
        Private p_enumType As enumTypeClass
        ''' <summary>
        ''' Is -1 for an object that was never saved, a negative temporary value from NextID for a
        ''' new detail, and the stored value after a load or an insert.
        ''' </summary>
        Private p_intIdentifier As Integer
        ''' <summary>
        ''' Set when one of this object's own column values changed, which makes SaveFriend write
        ''' its row.
        ''' </summary>
        Private p_boolChanged As Boolean
        ''' <summary>
        ''' Set when a child collection or master data reported a change, which makes SaveFriend
        ''' save the children.
        ''' </summary>
        Private p_boolChangedCol As Boolean

#End Region

#Region " Enumerator "

        ''' <summary>
        ''' The role an object plays. SetChanged, TipoOperacionSave, SaveListCollectionAndMasterData
        ''' and CargarDatos all branch on it.
        ''' </summary>
        Public Enum enumTypeClass As Byte
            MasterFD = 1
            MasterDataFD = 2
            CollectionDetailsFD = 3
            DetailsFD = 4
        End Enum

        ''' <summary>
        ''' TipoOperacionSave returns only Insert, Update or Delete; SelectBD is not produced by it.
        ''' </summary>
        Private Enum enumTypeOpBD As Byte
            Insert = 1
            Update = 2
            [Delete] = 3
            SelectBD = 4
        End Enum

#End Region

#Region " Properties "

        Public ReadOnly Property Type() As enumTypeClass
            Get
                Return p_enumType
            End Get
        End Property

        Public ReadOnly Property Identifier() As Integer
            Get
                Return p_intIdentifier
            End Get
        End Property

        Private ReadOnly Property ChangedBase() As Boolean
            Get
                Return p_boolChanged
            End Get
        End Property

        Private ReadOnly Property ChangedCol() As Boolean
            Get
                Return p_boolChangedCol
            End Get
        End Property

        ''' <summary>
        ''' True when either this object's row or any registered child needs saving.
        ''' </summary>
        Public ReadOnly Property Changed() As Boolean
            Get
                Return ChangedBase Or ChangedCol
            End Get
        End Property

        ''' <summary>
        ''' Lets subclasses mark the object as changed, or clear both flags, with Me as the source.
        ''' </summary>
        Protected Sub SetChanged(ByVal Value As Boolean)
            SetChanged(Me, Value)
        End Sub

        ''' <summary>
        ''' Decides which flag a change sets. When the source is another object that is a collection
        ''' or master data, only the collection flag is set, so the container saves its children
        ''' without rewriting its own row. Any other source sets the own flag. An object that has
        ''' never been inserted (Identifier below zero) also gets its own flag, so its row is
        ''' inserted first. Example: a new master (-1) whose detail collection changes ends with
        ''' both flags True. A False value clears both flags.
        ''' </summary>
        Private Sub SetChanged(ByRef objSource As cBaseFD, ByVal boolChanged As Boolean)

            If boolChanged Then
                If (objSource.Type = enumTypeClass.CollectionDetailsFD Or _
                          objSource.Type = enumTypeClass.MasterDataFD) _
                          And Not objSource Is Me Then
                    p_boolChangedCol = boolChanged
                Else
                    p_boolChanged = boolChanged
                End If

                ' A new object must be inserted before its children can be saved under its
                ' identifier, so a child's change also forces its own row to be written.
                If Identifier < 0 Then
                    p_boolChanged = boolChanged
                End If
            Else
                p_boolChanged = boolChanged
                p_boolChangedCol = boolChanged
            End If

        End Sub

#End Region

#Region " Events "

        ''' <summary>
        ''' Raised once the object's load has finished: by the root at the end of OpenData, and by
        ''' every other loaded object from PadreAbierto.
        ''' </summary>
        Public Event eOpen As dOpen

        ''' <summary>
        ''' Every edit is raised here and re-raised by each container in turn, so a change in a
        ''' detail reaches the master.
        ''' </summary>
        Public Event eChanged As dChanged

        ''' <summary>
        ''' Raised after a database row has set the identifier.
        ''' </summary>
        Public Event IdentifierChanged As dPropertyChanged

        ''' <summary>
        ''' Raised right after the INSERT or UPDATE runs, while the transaction is still open, so a
        ''' later rollback can still undo it.
        ''' </summary>
        Public Event eInserted As dAfterSave

        Public Event eUpdated As dAfterSave

        ''' <summary>
        ''' Holds the argument of the most recent eChanged, which subclasses read through
        ''' ArgumentPropertyChanged.
        ''' </summary>
        Private p_objArgumentPropertyChanged As cArgumentSourceEvent

        Protected ReadOnly Property ArgumentPropertyChanged() As cArgumentSourceEvent
            Get
                Return p_objArgumentPropertyChanged
            End Get
        End Property

        Private Sub SetArgumentPropertyChanged(ByVal ArgumentSourceEvent As cArgumentSourceEvent)
            p_objArgumentPropertyChanged = ArgumentSourceEvent
        End Sub
        ''' <summary>
        ''' Called last in LoadDataClass. It clears both change flags so that values just read from
        ''' the database do not count as edits, then reports the new identifier.
        ''' </summary>
        Private Sub ThrowEventIdentifier(ByVal intPreviousValue As Int32, ByVal intCurrentValue As Int32)
            'ID
            SetChanged(Me, False)
            Dim objSourceEvent As New cSourceEvent(Nothing, Me, intCurrentValue, "Identifier")
            RaiseEvent IdentifierChanged(Me, New cArgumentSourceEvent(objSourceEvent))
        End Sub

        ''' <summary>
        ''' Handler attached to each child's eChanged, and also called directly by a collection with
        ''' itself as sender. While a global load is running it does nothing, so filling objects
        ''' records no edits. Otherwise it sets the flag that fits the sender and re-raises eChanged
        ''' from this object while keeping the original Source, so handlers further up still see
        ''' where the edit started.
        ''' </summary>
        Private Sub ThrowEventChanged(ByVal objSender As cBaseFD, ByVal objSourceEvent As cArgumentSourceEvent)

            If Not Common.Config.Opening Then
                SetChanged(objSender, True)
                If objSender Is Me Then
                    SetArgumentPropertyChanged(New cArgumentSourceEvent(New cSourceEvent(objSourceEvent.Source, Me, Nothing, "")))
                    RaiseEvent eChanged(Me, ArgumentPropertyChanged)
                Else
                    SetArgumentPropertyChanged(New cArgumentSourceEvent(New cSourceEvent(objSourceEvent.Source, Me, Nothing, "")))
                    RaiseEvent eChanged(Me, ArgumentPropertyChanged)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Used by the property setters through the Validate helpers. It marks this object's own
        ''' row as changed and raises eChanged with the new value and the property name.
        ''' </summary>
        Protected Sub ThrowEventChanged(ByVal objCurrentValue As Object, ByVal strPropertyName As String)

            If Not Common.Config.Opening Then
                SetChanged(Me, True)
                SetArgumentPropertyChanged(New cArgumentSourceEvent(New cSourceEvent(Nothing, Me, objCurrentValue, strPropertyName)))
                RaiseEvent eChanged(Me, ArgumentPropertyChanged)
            End If
        End Sub

#End Region

#Region " Open "

        ''' <summary>
        ''' Per-object flag, separate from the global Common.Config.Opening. While it is set, the
        ''' commit and rollback handlers ignore transaction events.
        ''' </summary>
        Private p_boolOpening As Boolean

        Public ReadOnly Property Opening() As Boolean
            Get
                Return p_boolOpening
            End Get
        End Property

        Private Sub SetOpening(ByVal value As Boolean)
            p_boolOpening = value
        End Sub

        ''' <summary>
        ''' True while a transaction is attached. During that time lazy loading in GetDetailsFD and
        ''' GetMasterDataFD is skipped, and DeleteItem raises no events for a saving item.
        ''' </summary>
        Private p_boolSaving As Boolean

        Public ReadOnly Property Saving() As Boolean
            Get
                Return p_boolSaving
            End Get
        End Property

        Friend Sub SetSaving(ByVal value As Boolean)
            p_boolSaving = value
        End Sub

        Public ReadOnly Property OpeningOrSaving() As Boolean
            Get
                Return Saving Or Opening
            End Get
        End Property

        ''' <summary>
        ''' True only on the object that started the load, so that just one object tears down the
        ''' shared registry in OpenData's Finally.
        ''' </summary>
        Private p_boolPadreAbriendo As Boolean
        Private Property PadreAbriendo() As Boolean
            Get
                Return p_boolPadreAbriendo
            End Get
            Set(ByVal Value As Boolean)
                p_boolPadreAbriendo = Value
            End Set
        End Property

        ''' <summary>
        ''' Lets a collection or master data start its own load outside a master's open.
        ''' GetDetailsFD and GetMasterDataFD set it around their lazy load.
        ''' </summary>
        Private p_boolAbrirDesdeBase As Boolean
        Friend ReadOnly Property AbrirDesdeBase() As Boolean
            Get
                Return p_boolAbrirDesdeBase
            End Get
        End Property

        Private Sub SetAbrirDesdeBase(ByVal value As Boolean)
            p_boolAbrirDesdeBase = value
        End Sub

        ''' <summary>
        ''' Set by AddClass on the root whenever an object registers. LoadData keeps running passes
        ''' while it is set, so objects registered during a pass are loaded in a later pass.
        ''' </summary>
        Private boolElementoAgregado As Boolean
        Private Property ElementoAgregado() As Boolean
            Get
                Return boolElementoAgregado
            End Get
            Set(ByVal Value As Boolean)
                boolElementoAgregado = Value
            End Set
        End Property

        ''' <summary>
        ''' The object that ends up holding the data for the requested identifier. cClasesAAbrir.Add
        ''' sets it to this object, or to the object registered earlier for the same class and
        ''' identifier. OpenData returns it and then clears it.
        ''' </summary>
        Dim objAbrir As cBaseFD

        ''' <summary>
        ''' Has three cases. An identifier below 1 has no row, so Me is returned. During a running
        ''' load, the object only registers with the root, and its row arrives in a later pass of
        ''' the root's loop. Otherwise a master, or an object with AbrirDesdeBase set, becomes the
        ''' root: it creates the registry, registers itself and runs LoadData until everything
        ''' reachable is filled.
        ''' </summary>
        Protected Function OpenData(ByVal intIdentifier As Integer) As cBaseFD
            Try

                If intIdentifier < 1 Then Return Me

                If intIdentifier <> Identifier Then
                    ' Only an object that runs its own load is marked opening; one that joins a
                    ' running load is filled by the root and is not left opening.
                    SetOpening(Not Common.Config.Opening)

                    If Common.Config.Opening Then
                        ' Registration may point objAbrir at an object already registered for this
                        ' class and identifier, so one row is never loaded into two objects.
                        Common.Config.ClassOpening.AddClass(Me, intIdentifier)
                    ElseIf Type = enumTypeClass.MasterFD Or AbrirDesdeBase Then
                        ' The registry is created lazily and is set back to Nothing on the root
                        ' when its load ends.
                        If p_hshClases Is Nothing Then
                            p_hshClases = New Hashtable
                        End If
                        ' The root must be published before it registers itself, because AddClass
                        ' runs on Common.Config.ClassOpening. Registering also sets
                        ' ElementoAgregado so that the first pass runs.
                        Common.Config.ClassOpening = Me
                        Me.PadreAbriendo = True
                        Common.Config.ClassOpening.AddClass(Me, intIdentifier)
                        LoadData()
                    End If
                End If
                ' Callers should use the returned object, which may be a different instance than
                ' Me when the same row was already registered during this load.
                Return objAbrir
            Catch ex As Exception
                ThrowError(Me, "Open", ex)
            Finally
                ' Clearing objAbrir keeps a stale holder from being returned by a later call.
                objAbrir = Nothing
                ' Only the root ends the load. If a nested object cleared the shared registry, the
                ' root's loop would lose its groups in the middle of a pass.
                If Me.PadreAbriendo Then
                    Me.PadreAbriendo = False
                    Common.Config.ClassOpening.p_hshClases = Nothing
                    Common.Config.ClassOpening = Nothing
                    RaiseEvent eOpen(Me, New cArgumentEvent)
                End If
            End Try
            Return Nothing
        End Function

        Private p_strbControlAbrir As StringBuilder

        ''' <summary>
        ''' Runs passes over the registry until a pass registers nothing new. Example: pass one
        ''' loads the master's row, and LoadCollections then registers its detail collection. That
        ''' sets ElementoAgregado, so pass two fetches the details. Opening stays True for the whole
        ''' loop.
        ''' </summary>
        Private Sub LoadData()

            Try
                SetOpening(True)
                p_strbControlAbrir = New StringBuilder
                ' The Return runs inside the Try, so Finally still clears Opening.
                If p_hshClases.Count = 0 Then Return

                While ElementoAgregado
                    ' The flag is reset before each pass, so only registrations made during that
                    ' pass cause another one.
                    ElementoAgregado = False
                    Bucle()
                End While

            Catch ex As Exception
                ThrowError(Me, "LoadData", ex)
            Finally
                SetOpening(False)
            End Try

        End Sub

        ''' <summary>
        ''' Loads each class group that still has pending identifiers.
        ''' </summary>
        Private Sub Bucle()

            For Each objClases As cClasesAAbrir In p_hshClases.Values

                If objClases.PendientesActualizar Then objClases.CargarDatos()
                ' Leaving as soon as something was registered matters. AddClass may have added a
                ' key to p_hshClases, and going on with the For Each over a changed Hashtable
                ' would throw. The next pass starts a fresh enumeration.
                If ElementoAgregado Then Exit Sub

            Next

        End Sub
        ''' <summary>
        ''' Maps a class name to its cClasesAAbrir group. It exists only on the root and only while
        ''' a load runs.
        ''' </summary>
        Private p_hshClases As Hashtable
        ''' <summary>
        ''' Looks the class name up in upper case and then asks the group for the identifier. An
        ''' unknown class gives False.
        ''' </summary>
        Private Function Contains(ByVal strNombreClase As String, ByVal intIdentificador As Integer) As Boolean

            Dim boolContains As Boolean
            If p_hshClases.Contains(strNombreClase.ToUpper) Then
                boolContains = p_hshClases.Item(strNombreClase.ToUpper).Contains(intIdentificador.ToString)
            Else
                boolContains = False
            End If
            Return boolContains
        End Function

        ''' <summary>
        ''' Runs on the root. It groups objects by NameClass, creating the group on first use.
        ''' ElementoAgregado is set even for an identifier that is already registered; that costs at
        ''' most one extra pass in which no group is pending.
        ''' </summary>
        Private Sub AddClass(ByVal objClass As cBaseFD, ByVal intIdentificador As Integer)

            Dim objClasesAAbrir As cClasesAAbrir
            Dim strNombreClase As String = NameClass(objClass)
            If p_hshClases.Contains(strNombreClase) Then
                objClasesAAbrir = p_hshClases.Item(strNombreClase)
                objClasesAAbrir.Add(objClass, intIdentificador)
            Else
                objClasesAAbrir = New cClasesAAbrir(objClass, intIdentificador)
                p_hshClases.Add(strNombreClase, objClasesAAbrir)
            End If
            ElementoAgregado = True

        End Sub

        ''' <summary>
        ''' Returns the object registered for this class and identifier, or Nothing when none is
        ''' registered, because the function then ends without a Return.
        ''' </summary>
        Private Function AddClaseContenida(ByVal strNombreClase As String, ByVal intIdentifier As Integer) As cBaseFD

            If Contains(strNombreClase, intIdentifier) Then
                Dim objClasesAAbrir As cClasesAAbrir
                objClasesAAbrir = CType(p_hshClases.Item(strNombreClase.ToUpper), cClasesAAbrir)
                Return objClasesAAbrir.ObjetoPorIdentificador(intIdentifier)
            End If

        End Function

        ''' <summary>
        ''' Called on the root to push one row into an object, whether that is a registered object
        ''' or a detail built for a collection.
        ''' </summary>
        Private Sub LoadNewClass(ByVal objClass As cBaseFD, ByVal drData As DataRow)
            objClass.LoadDataClass(drData)
        End Sub

        ''' <summary>
        ''' One-shot handler. Each object loaded by LoadDataClass attaches it, and on the next
        ''' eOpenFull it raises that object's eOpen and detaches itself, so one load gives one event
        ''' per object.
        ''' </summary>
        Private Sub PadreAbierto(ByVal Sender As cBaseFD)
            ' The root raises its own eOpen at the end of OpenData.
            If Sender IsNot Me Then RaiseEvent eOpen(Me, New cArgumentEvent)
            RemoveHandler Common.Config.eOpenFull, AddressOf PadreAbierto
        End Sub

        ''' <summary>
        ''' The order matters. The identifier is taken from the row's Identifier column first,
        ''' because LoadCollections opens the children with it. ThrowEventIdentifier runs last so
        ''' that any change flags set while the properties and children were filled are cleared.
        ''' </summary>
        Private Sub LoadDataClass(ByVal drData As DataRow)
            AddHandler Common.Config.eOpenFull, AddressOf PadreAbierto
            Dim intPrevID As Int32 = Identifier
            p_intIdentifier = CType(drData("Identifier"), Integer)
            LoadDataProperties(drData)
            LoadCollections()
            ThrowEventIdentifier(intPrevID, Identifier)
        End Sub

        ''' <summary>
        ''' Only children whose OpenClass is True load together with their container. The others
        ''' wait for lazy loading in GetDetailsFD or GetMasterDataFD. Every entry in the list comes
        ''' from the cMasterDataFD or cCollectionDetailsFD constructor, and both types implement
        ''' iClassConfOpenProperty, so the conversion holds.
        ''' </summary>
        Private Sub LoadCollections()

            For Each objClass As cBaseFD In p_arrListCollectionAndMasterData
                Dim objPropertyConfOpen As iClassConfOpenProperty
                objPropertyConfOpen = objClass
                If objPropertyConfOpen.OpenClass Then
                    objClass.OpenData(Identifier)
                    objPropertyConfOpen.SetClassOpened(True)
                End If
            Next

        End Sub

        ''' <summary>
        ''' Subclasses copy the row's columns into their fields. This runs during a global load, so
        ''' it raises no change events.
        ''' </summary>
        Protected MustOverride Sub LoadDataProperties(ByVal drData As DataRow)
        ''' <summary>
        ''' Used as the table name in OleDb SQL, and as the prefix of the stored procedure names for
        ''' SqlClient (_SPS, _SPD and the _VF view).
        ''' </summary>
        Public MustOverride ReadOnly Property NameTable() As String

        Protected MustOverride Function UpdateSqlCommand() As IDbCommand
        Protected MustOverride Function InsertSqlCommand() As IDbCommand

        Protected Overridable Function SelectSqlCommand(ByVal strIDs As String) As IDbCommand

            Select Case Common.Config.TypeConnection
                Case enumTypeConnection.TypeOleDbConnection
                    strIDs = strIDs.Substring(0, strIDs.Length - 1)

                    Dim objComand As New OleDb.OleDbCommand("SELECT * FROM [" & NameTable & "] WHERE Identifier IN (" & strIDs & ")", CType(Common.Config.ConnectionBD, OleDb.OleDbConnection))
                    objComand.CommandType = CommandType.Text
                    objComand.Transaction = CType(GetTransaction, OleDb.OleDbTransaction)
                    Return objComand

                Case enumTypeConnection.TypeSQLConnection
                    Dim objComand As New SqlClient.SqlCommand(NameTable & "_SPS", CType(Common.Config.ConnectionBD, SqlClient.SqlConnection))
                    objComand.CommandType = System.Data.CommandType.StoredProcedure
                    objComand.Transaction = CType(GetTransaction, SqlClient.SqlTransaction)
                    Dim objParameter As New SqlClient.SqlParameter
                    objParameter.ParameterName = "@SQLIDs"
                    objParameter.SqlDbType = SqlDbType.VarChar
                    objParameter.Value = strIDs
                    objComand.Parameters.Add(objParameter)

                    Return objComand

                Case Else
                    Return Nothing

            End Select

        End Function

        ''' <summary>
        ''' Builds the delete command for this object's own row from the identifier held by cBaseFD.
        ''' OleDb binds the ? placeholder by position, so the parameter name there has no effect.
        ''' </summary>
        Protected Overridable Function DeleteSqlCommand() As IDbCommand
            Select Case Common.Config.TypeConnection
                Case enumTypeConnection.TypeOleDbConnection

                    Dim objComand As New OleDb.OleDbCommand("DELETE FROM [" & NameTable & "] WHERE Identifier = ?", CType(Common.Config.ConnectionBD, OleDb.OleDbConnection))
                    objComand.CommandType = CommandType.Text
                    objComand.Transaction = CType(GetTransaction, OleDb.OleDbTransaction)
                    objComand.Parameters.AddWithValue("@Identifier", Identifier)
                    Return objComand

                Case enumTypeConnection.TypeSQLConnection
                    Dim objComand As New SqlClient.SqlCommand(NameTable & "_SPD", CType(Common.Config.ConnectionBD, SqlClient.SqlConnection))
                    objComand.CommandType = System.Data.CommandType.StoredProcedure
                    objComand.Transaction = CType(GetTransaction, SqlClient.SqlTransaction)
                    Dim objParameter As New SqlClient.SqlParameter
                    objParameter.ParameterName = "@Identifier"
                    objParameter.SqlDbType = SqlDbType.Int
                    objParameter.Value = Identifier
                    objComand.Parameters.Add(objParameter)
                    Return objComand

                Case Else
                    Return Nothing
            End Select
        End Function

#End Region

#Region " Loading all fields of a table "

        ''' <summary>
        ''' Returns Nothing when no save is in progress, so commands built outside a save run
        ''' without a transaction.
        ''' </summary>
        Public Function GetTransaction() As System.Data.IDbTransaction
            If TransactionFD Is Nothing Then Return Nothing
            Return TransactionFD.Transaction
        End Function

        ''' <summary>
        ''' Fills a table from LoadAllRegCommand through a SqlDataAdapter. The cast works only when
        ''' the command is a SqlCommand.
        ''' </summary>
        Private Function LoadAllReg() As DataTable
            Try
                Dim dtDatosClases As New DataTable
                Dim comDatos As SqlClient.SqlCommand = CType(LoadAllRegCommand(), SqlClient.SqlCommand)
                Dim da As New SqlClient.SqlDataAdapter(comDatos)
                da.Fill(dtDatosClases)
                Return dtDatosClases
            Catch ex As Exception
                ThrowError(Me, "LoadAllReg", ex)
            End Try

        End Function

        ''' <summary>
        ''' Selects every row of the view named NameTable &amp; "_VF" on the shared connection.
        ''' </summary>
        Protected Overridable Function LoadAllRegCommand() As IDbCommand
            Dim strNameSP As String = NameTable & "_VF"
            Return New SqlClient.SqlCommand("SELECT  * FROM " & strNameSP, CType(Common.Config.ConnectionBD, SqlClient.SqlConnection))
        End Function

#End Region

        ''' <summary>
        ''' The base does nothing. Subclasses copy values from objSource, and cCollectionDetailsFD
        ''' overrides it to copy items.
        ''' </summary>
        Public Overridable Sub Clone(ByVal objSource As cBaseFD)
        End Sub

#Region " Transaction "

        ''' <summary>
        ''' Because the field is WithEvents, every object whose field holds this transaction
        ''' receives its OnCommit and OnRollback. So one commit settles the master, its collections
        ''' and each saved detail.
        ''' </summary>
        Private WithEvents p_sqlTransactionFD As cTransactionFD
        ''' <summary>
        ''' True when Save or Delete created the transaction itself and must therefore commit or
        ''' roll it back. It is reset in Finally after each call.
        ''' </summary>
        Friend ReadOnly Property IsTansacctionMy() As Boolean
            Get
                Return p_boolIsTansacctionMy
            End Get
        End Property

        Friend Sub SetIsTansacctionMy(ByVal value As Boolean)
            p_boolIsTansacctionMy = value
        End Sub

        Friend ReadOnly Property TransactionFD() As cTransactionFD
            Get
                Return p_sqlTransactionFD
            End Get
        End Property

        Private p_boolIsTansacctionMy As Boolean

        ''' <summary>
        ''' Attaching a transaction records the current identifier twice: once as the value a
        ''' rollback restores, and once as the default for the identifier to adopt on commit. It
        ''' also marks the object as saving. Setting the field to Nothing detaches the WithEvents
        ''' handlers, so later transactions are not heard.
        ''' </summary>
        Private Sub SetTransactionFD(ByVal objTransactionFD As cTransactionFD)

            If objTransactionFD Is Nothing Then
                SetSaving(False)
            Else
                intPreviousIdentifier = Identifier
                p_intIDNew = Identifier
                SetSaving(True)
            End If
            p_sqlTransactionFD = objTransactionFD
        End Sub

        ''' <summary>
        ''' The identifier to adopt on commit: whatever SaveDataClassFD returned, or the unchanged
        ''' identifier when the row was not written.
        ''' </summary>
        Private p_intIDNew As Int32

        ''' <summary>
        ''' An insert sets the new identifier as soon as it runs, so a rollback must put the
        ''' previous one back. Change flags stay as they are, so the next save tries the same work
        ''' again. The handler is skipped while this object is loading.
        ''' </summary>
        Friend Overridable Sub TransactionFD_OnRollback() Handles p_sqlTransactionFD.OnRollback

            If Not Opening Then
                SetTransactionFD(Nothing)
                SetIdentifier(intPreviousIdentifier)
                SetSaving(False)
            End If
        End Sub

        ''' <summary>
        ''' Adopts the saved identifier, clears both change flags and detaches the transaction. For
        ''' an insert, the identifier was already set when the command ran.
        ''' </summary>
        Friend Overridable Sub TransactionFD_OnCommit() Handles p_sqlTransactionFD.OnCommit

            If Not Opening Then
                SetIdentifier(p_intIDNew)
                SetChanged(Me, False)
                SetTransactionFD(Nothing)
                SetSaving(False)
            End If
        End Sub

#Region " Collections and MasterData "

        ''' <summary>
        ''' Children registered by the cMasterDataFD and cCollectionDetailsFD constructors.
        ''' SaveFriend saves them, LoadCollections opens them and Dispose disposes them.
        ''' </summary>
        Private p_arrListCollectionAndMasterData As ArrayList

        ''' <summary>
        ''' A child already in the list is ignored, so its eChanged handler is attached only once.
        ''' </summary>
        Private Sub ADDListCollectionAndMasterData(ByVal objProperty As cBaseFD)

            If Not p_arrListCollectionAndMasterData.Contains(objProperty) Then
                p_arrListCollectionAndMasterData.Add(objProperty)
                If Not objProperty Is Nothing Then AddHandler objProperty.eChanged, AddressOf ThrowEventChanged
            End If

        End Sub

#End Region

        ''' <summary>
        ''' Changes the identifier without raising IdentifierChanged, unlike LoadDataClass.
        ''' </summary>
        Private Sub SetIdentifier(ByVal intIdentifier As Int32)
            p_intIdentifier = intIdentifier
        End Sub

        ''' <summary>
        ''' Attaches the transaction first so that DeleteSqlCommand joins it, then deletes this
        ''' object's row. Exceptions are handed to ThrowMessageError.
        ''' </summary>
        Friend Overridable Sub DeleteFriend(ByVal objTransactionFD As cTransactionFD)
            SetTransactionFD(objTransactionFD)
            Try
                DeleteClass(Me)
            Catch ex As Exception
                ThrowMessageError(False, Me, ex, "Delete")
            End Try
        End Sub

        ''' <summary>
        ''' The identifier before the current save, restored by TransactionFD_OnRollback.
        ''' </summary>
        Private intPreviousIdentifier As Integer

        ''' <summary>
        ''' Writes this object's row first and its children second. Master data takes its
        ''' container's identifier when inserted, so the container must already be written. Example:
        ''' a new master with one new detail has both flags set; its insert returns 42, and then the
        ''' collection saves the detail. The children are skipped when the returned identifier is
        ''' -1, which happens after a delete or when an insert yields no identifier.
        ''' </summary>
        Friend Overridable Sub SaveFriend(ByVal objTransactionFD As cTransactionFD)

            SetTransactionFD(objTransactionFD)

            Try

                If ChangedBase Then
                    p_intIDNew = SaveDataClassFD()
                Else
                    p_intIDNew = Identifier
                End If

                If ChangedCol AndAlso p_intIDNew <> -1 Then
                    Dim objClass As cBaseFD
                    For Each objClass In p_arrListCollectionAndMasterData
                        SaveListCollectionAndMasterData(objClass, objTransactionFD)
                    Next
                End If
            Catch ex As Exception
                'Se captura el error pero no termina el proceso así el objeto Master no se
                'guarde bien
                ThrowMessageError(False, Me, ex, "Save")
            End Try

        End Sub

        ''' <summary>
        ''' Goes through the overridable SaveFriend, so a detail or master-data override, such as
        ''' the state snapshot in cDetailsFD, runs as well.
        ''' </summary>
        Private Sub SaveClassFD(ByVal objClassFD As cBaseFD, ByVal objTransactionFD As cTransactionFD)
            objClassFD.SaveFriend(objTransactionFD)
        End Sub

        ''' <summary>
        ''' Only collections and master data are saved here; entries of other types are skipped.
        ''' </summary>
        Private Sub SaveListCollectionAndMasterData(ByVal objProperty As cBaseFD, ByVal objTransactionFD As cTransactionFD)
            Select Case objProperty.Type
                Case enumTypeClass.CollectionDetailsFD
                    SaveCollection(CType(objProperty, cCollectionDetailsFD), objTransactionFD)
                Case enumTypeClass.MasterDataFD
                    SaveMasterDataFD(CType(objProperty, cMasterDataFD), objTransactionFD)
            End Select
        End Sub

        ''' <summary>
        ''' The transaction is attached before the Changed test. That way even an unchanged
        ''' collection receives the commit and rollback events and leaves the saving state when the
        ''' transaction ends.
        ''' </summary>
        Private Sub SaveCollection(ByVal objCollection As cCollectionDetailsFD, ByVal objTransactionFD As cTransactionFD)

            objCollection.SetTransactionFD(objTransactionFD)

            If Not objCollection.Changed Then Exit Sub
            Try
                ' Marking the collection as opened stops a later GetDetailsFD from reloading it
                ' from the database over the items held in memory.
                CType(objCollection, iClassConfOpenProperty).SetClassOpened(True)
                Dim objD As cDetailsFD
                Dim i As Integer

                ' Items in UInserted or UUpdate state are written. Deleted items have already been
                ' moved out of the list by DeleteItem, so the second loop handles them.
                For i = 0 To objCollection.Count - 1
                    objD = objCollection.Item(i)
                    If objD.StateItem <> cBaseFD.cDetailsFD.enumStateDetail.Saved Then
                        SaveClassFD(objCollection.Item(i), objTransactionFD)
                    End If
                Next

                ' Each queued item has state UDeleted, so its save runs the DELETE command. The
                ' queue is emptied only on commit, so after a rollback the deletions are tried
                ' again.
                For i = 0 To objCollection.ItemsDeleted.Count - 1
                    SaveClassFD(CType(objCollection.ItemsDeleted.Item(i), cBaseFD), objTransactionFD)
                Next


            Catch ex As Exception
                ThrowMessageError(False, Me, ex, "SaveCollection")
            End Try
        End Sub

        ''' <summary>
        ''' Master data always goes through its own SaveFriend, which itself checks ChangedBase
        ''' before writing anything. It is marked opened so that GetMasterDataFD does not reload it
        ''' afterwards.
        ''' </summary>
        Private Sub SaveMasterDataFD(ByVal objMasterDataFD As cMasterDataFD, ByVal objTransactionFD As cTransactionFD)

            objMasterDataFD.SetTransactionFD(TransactionFD)
            Try
                CType(objMasterDataFD, iClassConfOpenProperty).SetClassOpened(True)
                SaveClassFD(objMasterDataFD, objTransactionFD)

            Catch ex As Exception
                ThrowMessageError(False, Me, ex, "SaveMasterDataFD")
            End Try

        End Sub

        ''' <summary>
        ''' For a detail, the operation follows its StateItem; a Saved detail falls through and
        ''' returns the enum's default of 0, which matches no operation. For every other type, a
        ''' negative identifier means the row was never inserted. Example: a master at -1 gets
        ''' Insert, and one at 42 gets Update.
        ''' </summary>
        Private ReadOnly Property TipoOperacionSave() As enumTypeOpBD

            Get
                Select Case Type
                    Case enumTypeClass.DetailsFD

                        Dim objDetail As cDetailsFD = CType(Me, cDetailsFD)
                        Select Case objDetail.StateItem
                            Case cDetailsFD.enumStateDetail.Saved
                            Case cDetailsFD.enumStateDetail.UUpdate
                                Return enumTypeOpBD.Update
                            Case cDetailsFD.enumStateDetail.UDeleted
                                Return enumTypeOpBD.Delete
                            Case cDetailsFD.enumStateDetail.UInserted
                                Return enumTypeOpBD.Insert
                        End Select

                    Case Else
                        If Me.Identifier < 0 Then
                            Return enumTypeOpBD.Insert
                        Else
                            Return enumTypeOpBD.Update
                        End If
                End Select
            End Get

        End Property

        Private Function SaveDataClassFD() As Integer

            With Me
                Dim intIDObject As Integer = -1
                Dim objComand As IDbCommand = Nothing
                Try

                    Select Case TipoOperacionSave
                        Case enumTypeOpBD.Insert
                            objComand = InsertSqlCommand()

                        Case enumTypeOpBD.Update
                            objComand = UpdateSqlCommand()
                        Case enumTypeOpBD.Delete
                            objComand = DeleteSqlCommand()
                    End Select

                    If objComand Is Nothing Then
                        ThrowSqlCommandNothing()
                    Else
                        objComand.ExecuteNonQuery()
                    End If

                    Select Case TipoOperacionSave
                        Case enumTypeOpBD.Insert
                            Select Case .Type
                                Case enumTypeClass.MasterDataFD
                                    ' Master data is stored under its container's key, so it needs
                                    ' no identifier of its own from the database.
                                    intIDObject = CType(Me, cMasterDataFD).Container.Identifier
                                Case Else

                                    If objComand.Parameters.Contains("@IDNew") Then
                                        intIDObject = CType(objComand.Parameters.Item("@IDNew").Value, Integer)
                                    Else
                                        Select Case Common.Config.TypeConnection
                                            Case enumTypeConnection.TypeOleDbConnection
                                                ' The lookup runs on the insert's own connection and
                                                ' transaction so that it can see the row that was
                                                ' just added.
                                                intIDObject = LastIDBD(CType(objComand.Connection, Data.OleDb.OleDbConnection), CType(objComand.Transaction, Data.OleDb.OleDbTransaction), NameTable)
                                            Case enumTypeConnection.TypeSQLConnection
                                                intIDObject = LastIDBD(CType(objComand.Connection, SqlClient.SqlConnection), CType(objComand.Transaction, SqlClient.SqlTransaction))
                                        End Select


                                    End If



                            End Select
                            ' The identifier is set before the commit. TransactionFD_OnRollback
                            ' puts back the earlier value if the transaction fails.
                            SetIdentifier(intIDObject)
                            RaiseEvent eInserted(Me, New cArgumentIDEvent(intIDObject))
                        Case enumTypeOpBD.Update
                            intIDObject = Identifier
                            RaiseEvent eUpdated(Me, New cArgumentIDEvent(intIDObject))

                    End Select

                    Return intIDObject
                Catch ex As Exception
                    ThrowError(Me, "SaveDataClassFD", ex)
                Finally
                    If objComand IsNot Nothing Then objComand.Dispose()
                    objComand = Nothing
                End Try
            End With

        End Function

        ''' <summary>
        ''' Runs the delete command for this object's row inside the current transaction. Only that
        ''' one row is addressed here.
        ''' </summary>
        Private Sub DeleteClass(ByRef objClassDelete As cMasterFD)

            Dim objComand As IDbCommand = Nothing

            Try
                objComand = DeleteSqlCommand()
                If objComand Is Nothing Then
                    ThrowSqlCommandNothing()
                Else
                    objComand.ExecuteNonQuery()
                End If

            Catch ex As Exception
                ThrowError(Me, "DeleteClass", ex)
            Finally

                If objComand IsNot Nothing Then objComand.Dispose()
                objComand = Nothing
            End Try

        End Sub

        Friend Shared Function LastIDBD(ByVal cnnOrigen As SqlClient.SqlConnection, ByVal TransactionFD As SqlClient.SqlTransaction) As Integer

            Dim strSQL As String = "SELECT @@IDENTITY"
            Dim intID As Integer
            Dim comLoadData As SqlClient.SqlCommand = Nothing
            Dim dtrDatos As SqlClient.SqlDataReader = Nothing

            Try
                comLoadData = New SqlClient.SqlCommand(strSQL, cnnOrigen, TransactionFD)

                dtrDatos = comLoadData.ExecuteReader

                dtrDatos.Read()

                If Not dtrDatos.HasRows Then
                    intID = -1
                Else
                    intID = CType(dtrDatos(0), Integer)
                End If

                dtrDatos.Close()
                Return intID

            Catch ex As Exception
                ThrowMessageError(False, Nothing, ex, "")
            Finally

                If Not dtrDatos Is Nothing Then dtrDatos.Close()
                If Not comLoadData Is Nothing Then comLoadData.Dispose()
                comLoadData = Nothing

            End Try

        End Function

        ''' <summary>
        ''' Reads the highest Identifier in the table within the same transaction, or -1 when the
        ''' table is empty. This matches the new row only when new rows always get the largest
        ''' Identifier.
        ''' </summary>
        Friend Shared Function LastIDBD(ByVal cnnOrigen As Data.OleDb.OleDbConnection, ByVal TransactionFD As Data.OleDb.OleDbTransaction, ByVal strNombreTabla As String) As Integer

            Dim strSQL As String = "SELECT TOP 1 Identifier FROM " & strNombreTabla & " ORDER BY Identifier DESC"
            Dim intID As Integer
            Dim comLoadData As Data.OleDb.OleDbCommand = Nothing
            Dim dtrDatos As Data.OleDb.OleDbDataReader = Nothing

            Try
                comLoadData = New Data.OleDb.OleDbCommand(strSQL, cnnOrigen, TransactionFD)

                dtrDatos = comLoadData.ExecuteReader

                dtrDatos.Read()

                If Not dtrDatos.HasRows Then
                    intID = -1
                Else
                    intID = CType(dtrDatos(0), Integer)
                End If

                dtrDatos.Close()
                Return intID

            Catch ex As Exception
                ThrowMessageError(False, Nothing, ex, "")
            Finally

                If Not dtrDatos Is Nothing Then dtrDatos.Close()
                If Not comLoadData Is Nothing Then comLoadData.Dispose()
                comLoadData = Nothing

            End Try

        End Function

#End Region

#Region " FK "

        ''' <summary>
        ''' Raised when no command was built, for example because the connection type is neither
        ''' OleDb nor SqlClient, or because a subclass returned Nothing.
        ''' </summary>
        Private Sub ThrowSqlCommandNothing()
            Throw New System.Exception("SqlCommand cannot be null.")
        End Sub

        ''' <summary>
        ''' Lazy getter for a referenced object. When the cached object is Nothing, the key is not
        ''' -1 and a factory is given, the object is created through the delegate. This object also
        ''' subscribes to its eChanged, so editing the referenced object marks this object's own row
        ''' as changed. An object passed in is returned as it is, so the caller must keep the result
        ''' in its own field.
        ''' </summary>
        Protected Function GetFKBradeRen(ByVal intIDFK As Integer, _
                                        ByVal BradeRen As cBaseFD, _
                                        ByVal delNewInstance As dNewInstance) As cBaseFD

            Try
                If BradeRen Is Nothing And Not intIDFK = -1 AndAlso Not delNewInstance Is Nothing Then

                    BradeRen = delNewInstance(intIDFK)
                    If Not BradeRen Is Nothing Then AddHandler BradeRen.eChanged, AddressOf ThrowEventChanged

                End If
                Return BradeRen
            Catch ex As Exception
                ThrowError(Me, "GetFKBradeRen", ex)
            End Try
            Return Nothing

        End Function

        ''' <summary>
        ''' Returns True when the key was updated and a change was raised. When the same object is
        ''' assigned again, the key is refreshed only if that object's identifier has moved away
        ''' from the stored key, for example from -1 to 42 after it was inserted. A different object
        ''' is validated and then assigned. While a global load runs, the method returns False and
        ''' leaves the key alone.
        ''' </summary>
        Protected Function SetFKBradeRen(ByRef intIDFK As Integer, _
                                        ByVal BeforeBradeRen As cBaseFD, _
                                        ByVal NewBradeRen As cBaseFD, _
                                        ByVal strNameproperty As String, _
                                        Optional ByVal boolAllowDBNull As Boolean = True, _
                                        Optional ByVal strCustomError As String = "") As Boolean

            If Not Common.Config.Opening Then
                If BeforeBradeRen Is NewBradeRen Then
                    If Not BeforeBradeRen Is Nothing Then
                        If BeforeBradeRen.Identifier <> intIDFK Then
                            ValidateFK(strNameproperty, NewBradeRen, boolAllowDBNull, strCustomError)
                            Return SetFKClass(intIDFK, BeforeBradeRen, NewBradeRen, strNameproperty)
                        Else
                            Return False
                        End If
                    Else
                        Return False
                    End If
                Else
                    ValidateFK(strNameproperty, NewBradeRen, boolAllowDBNull, strCustomError)
                    Return SetFKClass(intIDFK, BeforeBradeRen, NewBradeRen, strNameproperty)
                End If
            Else
                BeforeBradeRen = NewBradeRen
            End If
            Return False

        End Function

        ''' <summary>
        ''' Stores -1 for Nothing, otherwise the object's current identifier, and records the change
        ''' with the new object as its value.
        ''' </summary>
        Private Function SetFKClass(ByRef intIDFK As Integer, _
                                     ByVal BeforeBradeRen As cBaseFD, _
                                     ByVal NewBradeRen As cBaseFD, _
                                     ByVal strNameproperty As String) As Boolean

            If NewBradeRen Is Nothing Then
                intIDFK = -1
            Else
                intIDFK = NewBradeRen.Identifier
            End If
            ThrowEventChanged(NewBradeRen, strNameproperty)
            Return True

        End Function

#End Region

#Region " Details "

        ''' <summary>
        ''' Loads a detail collection on first access, but only outside a global load and outside a
        ''' save. It opens with the container's identifier and is marked opened whatever came back.
        ''' Example: a new master (-1) hits the check for identifiers below 1 in OpenData, so its
        ''' collection is never read from the database.
        ''' </summary>
        Protected Function GetDetailsFD(ByVal CollectionDetailsFD As cCollectionDetailsFD) As cCollectionDetailsFD

            If Not CollectionDetailsFD Is Nothing AndAlso Not CollectionDetailsFD.ClassOpened And Not Common.Config.Opening AndAlso Not Saving Then
                CollectionDetailsFD.SetAbrirDesdeBase(True)
                CollectionDetailsFD.OpenData(CollectionDetailsFD.Container.Identifier)
                CType(CollectionDetailsFD, iClassConfOpenProperty).SetClassOpened(True)
                CollectionDetailsFD.SetAbrirDesdeBase(False)
            End If
            Return CollectionDetailsFD

        End Function

#End Region


#Region " MasterData "

        ''' <summary>
        ''' Like GetDetailsFD, except that master data is loaded only when the container already has
        ''' an identifier. When the container is new (-1), the object stays unopened, so a read
        ''' after the container is saved still loads it.
        ''' </summary>
        Protected Function GetMasterDataFD(ByVal MasterDataFD As cMasterDataFD) As cMasterDataFD
            If Not MasterDataFD Is Nothing AndAlso (Not MasterDataFD.ClassOpened And Not Common.Config.Opening And Not MasterDataFD.Identifier = -1) AndAlso Not Saving Then
                If MasterDataFD.Container.Identifier <> -1 Then
                    MasterDataFD.SetAbrirDesdeBase(True)
                    MasterDataFD.OpenData(MasterDataFD.Container.Identifier)
                    CType(MasterDataFD, iClassConfOpenProperty).SetClassOpened(True)
                    MasterDataFD.SetAbrirDesdeBase(False)
                End If
            End If

            Return MasterDataFD
        End Function

#End Region

#Region " Create Class "

        ''' <summary>
        ''' Every object starts at identifier -1, which TipoOperacionSave treats as not inserted,
        ''' and with an empty child list that the subclass constructors fill.
        ''' </summary>
        Friend Sub New(ByVal enuTypeClass As enumTypeClass)
            Dim objXML As New XML(Me)
            p_enumType = enuTypeClass
            p_intIdentifier = -1
            p_arrListCollectionAndMasterData = New ArrayList
        End Sub

#End Region

#Region " Class auxiliars "

        ''' <summary>
        ''' One group per class name within a load. It maps each identifier, as a string, to the
        ''' object holding it. All rows fetched for the class are appended to one shared table
        ''' across passes, and p_objTemp, the object registered most recently with a new identifier,
        ''' builds the SELECT commands for the whole group.
        ''' </summary>
        Private Class cClasesAAbrir

            ''' <summary>
            ''' Shared with every item. Each Fill appends rows, and each item keeps the index of its
            ''' row.
            ''' </summary>
            Private p_dtDatos As New DataTable
            Private p_hshIdentificadores As New Hashtable
            ''' <summary>
            ''' Set whenever a new identifier joins the group and cleared when CargarDatos starts;
            ''' Bucle reads it to decide which groups to fetch.
            ''' </summary>
            Private p_boolPendienteActualizar As Boolean
            Private p_objTemp As cBaseFD
            ''' <summary>
            ''' Name used only in error messages: the table name for OleDb and the procedure name
            ''' for SqlClient.
            ''' </summary>
            Private p_strNombrePA As String

            Private Property NombrePA() As String
                Get
                    Return p_strNombrePA
                End Get
                Set(ByVal Value As String)
                    p_strNombrePA = Value
                End Set
            End Property

            Public Property PendientesActualizar() As Boolean
                Get
                    Return p_boolPendienteActualizar
                End Get
                Set(ByVal Value As Boolean)
                    p_boolPendienteActualizar = Value
                End Set
            End Property

            ''' <summary>
            ''' The identifier must be registered; for an unknown one the lookup returns Nothing and
            ''' reading its object throws. AddClaseContenida calls Contains first.
            ''' </summary>
            Public Function ObjetoPorIdentificador(ByVal intIdentificador As Integer) As cBaseFD
                Return CType(p_hshIdentificadores.Item(intIdentificador.ToString), cClasesAAbrirItem).ObjetoPorIdentificador
            End Function

            Public Function Contains(ByVal inIdentificador As Int32) As Boolean
                Return p_hshIdentificadores.Contains(inIdentificador.ToString)
            End Function

            ''' <summary>
            ''' The first object registered for an identifier becomes its holder and makes the group
            ''' pending. A later object with the same identifier gets objAbrir pointed at that
            ''' holder instead of loading the row a second time.
            ''' </summary>
            Public Sub Add(ByRef objClase As cBaseFD, ByVal intIdentificador As Integer)

                If p_hshIdentificadores.Contains(intIdentificador.ToString) Then
                    objClase.objAbrir = CType(p_hshIdentificadores.Item(intIdentificador.ToString), cClasesAAbrirItem).ObjetoPorIdentificador
                Else
                    p_objTemp = objClase
                    Dim objAbrir As New cClasesAAbrirItem(objClase, p_dtDatos)
                    p_hshIdentificadores.Add(intIdentificador.ToString, objAbrir)
                    objClase.objAbrir = objClase
                    PendientesActualizar = True
                End If
            End Sub

            Public Sub New(ByRef objClase As cBaseFD, ByVal intIdentificador As Integer)
                Me.Add(objClase, intIdentificador)
            End Sub

            ''' <summary>
            ''' Collects the pending identifiers, fetches their rows, and hands each newly appended
            ''' row to its item. Setting intDatos loads the row into the object at once. Rows of a
            ''' detail collection are matched through their Container column, because one collection
            ''' object receives many rows. Example: a collection registered for 42 gets rows 7 and
            ''' 8, both with Container 42, and ends up with two details.
            ''' </summary>
            Public Sub CargarDatos(Optional ByVal boolControlarError As Boolean = True)

                Dim objIdentificador As cClasesAAbrirItem
                Dim intIdentifier As Integer
                Try

                    Dim strIDs As String = RecogerIds()
                    ' Cleared before the rows are handed on, so an identifier of this class that
                    ' one of them opens keeps the group pending for the next pass.
                    PendientesActualizar = False
                    ' Only rows appended by this fetch are handed on. Earlier rows in the shared
                    ' table were applied in previous passes.
                    Dim intCount As Integer = p_dtDatos.Rows.Count
                    CargarDatosBD(strIDs)
                    Dim r As Integer
                    For r = intCount To p_dtDatos.Rows.Count - 1
                        If p_objTemp.Type = cBaseFD.enumTypeClass.CollectionDetailsFD Then
                            If p_dtDatos.Rows(r).Table.Columns.Contains("Container") Then
                                If p_dtDatos.Rows(r).Table.Columns.Contains("Identifier") Then
                                    If p_dtDatos.Rows(r)("Identifier") Is DBNull.Value Then
                                        ThrowExceptionIDENTIFIERNotContains()
                                    Else
                                        intIdentifier = CType(p_dtDatos.Rows(r)("Container"), Integer)
                                    End If
                                Else
                                    ThrowExceptionIDENTIFIERNotContains()
                                End If
                            Else
                                ThrowExceptionCONTENEDORNotContains()
                            End If
                        ElseIf p_dtDatos.Rows(r).Table.Columns.Contains("Identifier") Then
                            If p_dtDatos.Rows(r)("Identifier") Is DBNull.Value Then
                                ThrowExceptionIDENTIFIERNotContains()
                            Else
                                intIdentifier = CType(p_dtDatos.Rows(r)("Identifier"), Integer)
                            End If
                        Else
                            ThrowExceptionIDENTIFIERNotContains()
                        End If
                        ' A row whose key was not registered gives Nothing here, and the following
                        ' assignment throws, which reaches ThrowError.
                        objIdentificador = CType(p_hshIdentificadores.Item(intIdentifier.ToString), cClasesAAbrirItem)
                        objIdentificador.intDatos = r
                    Next
                Catch ex As Exception
                    ThrowError(Me, "CargarDatos", ex)
                Finally
                    If p_dtDatos IsNot Nothing Then p_dtDatos.Dispose()
                    objIdentificador = Nothing
                End Try


            End Sub

            Private Sub ThrowExceptionCONTENEDORNotContains()
                Throw New System.Exception("The field Container is not in the stored procedure " & NombrePA & ".")
            End Sub

            Private Sub ThrowExceptionIDENTIFIERNotContains(Optional ByVal InnerException As System.Exception = Nothing)
                Throw New System.Exception("The field Identifier is not in the stored procedure " & NombrePA & ". OR its value is Null.", InnerException)
            End Sub


            ''' <summary>
            ''' Splits a long identifier list into pieces. Each piece ends at the last comma found
            ''' by searching back from index 8000, so no identifier is cut and every piece still
            ''' ends in a comma, as SelectSqlCommand expects. A ConstraintException from filling the
            ''' table is reported as an Identifier problem, with the original exception kept as the
            ''' inner one.
            ''' </summary>
            Private Sub CargarDatosBD(ByVal strIDs As String)
                Try
                    Do While strIDs.Length >= 8000
                        Dim Str As String = strIDs.Substring(0, strIDs.LastIndexOf(",", 8000) + 1)
                        CargarDTIDbDataAdapter(Str)
                        strIDs = strIDs.Substring(strIDs.LastIndexOf(",", 8000) + 1)
                    Loop
                    CargarDTIDbDataAdapter(strIDs)
                Catch ex As ConstraintException
                    ThrowExceptionIDENTIFIERNotContains(ex)
                Catch ex As Exception
                    ThrowError(Me, "CargarDatosBD", ex)
                End Try
            End Sub

            ''' <summary>
            ''' Fill appends to the shared table, so earlier rows keep their indexes. NombrePA is
            ''' set before Fill so that a failing fetch reports the right name.
            ''' </summary>
            Private Sub CargarDTIDbDataAdapter(ByVal strIDs As String)
                Select Case Common.Config.TypeConnection

                    Case enumTypeConnection.TypeOleDbConnection
                        Dim da As Data.OleDb.OleDbDataAdapter = Nothing
                        Try
                            da = New Data.OleDb.OleDbDataAdapter(CType(p_objTemp.SelectSqlCommand(strIDs), Data.OleDb.OleDbCommand))
                            NombrePA = p_objTemp.NameTable

                            da.Fill(p_dtDatos)
                        Finally
                            If da IsNot Nothing Then da.Dispose()
                        End Try

                    Case enumTypeConnection.TypeSQLConnection
                        Dim da As SqlClient.SqlDataAdapter = Nothing
                        Try
                            da = New SqlClient.SqlDataAdapter(CType(p_objTemp.SelectSqlCommand(strIDs), SqlClient.SqlCommand))

                            NombrePA = da.SelectCommand.CommandText
                            da.Fill(p_dtDatos)
                        Finally
                            If da IsNot Nothing Then da.Dispose()
                        End Try
                End Select


            End Sub

            ''' <summary>
            ''' Builds the comma-terminated list of identifiers still waiting for data. Example:
            ''' items 5 (pending) and 9 (already loaded) give "5,". The order follows the Hashtable,
            ''' not the order in which identifiers were added.
            ''' </summary>
            Private Function RecogerIds() As String
                Dim strbIDs As StringBuilder
                Dim objDato As cClasesAAbrirItem
                Try

                    strbIDs = New StringBuilder
                    For Each strID As String In p_hshIdentificadores.Keys
                        objDato = CType(p_hshIdentificadores.Item(strID), cClasesAAbrirItem)
                        If objDato.PendienteActualizar Then strbIDs.Append(strID & ",")
                    Next

                    Return strbIDs.ToString

                Catch ex As Exception
                    ThrowError(Me, "RecogerIds", ex)
                Finally

                    strbIDs = Nothing
                    objDato = Nothing

                End Try
                Return ""
            End Function

            ''' <summary>
            ''' Pairs one registered object with the index of its row in the group's shared table;
            ''' -1 means no row has arrived yet.
            ''' </summary>
            Private Class cClasesAAbrirItem

                Private p_dtDatos As DataTable
                Private p_objClase As cBaseFD
                Private p_intDatos As Integer
                Private p_boolActualizar As Boolean

                Public ReadOnly Property ObjetoPorIdentificador() As cBaseFD
                    Get
                        Return p_objClase
                    End Get
                End Property

                ''' <summary>
                ''' Rows.Find only works when the shared table has a primary key.
                ''' </summary>
                Public Sub EliminarRow()

                    If intDatos <> -1 Then
                        Dim drTemp As DataRow = p_dtDatos.Rows.Find(ObjetoPorIdentificador.Identifier)
                        p_dtDatos.Rows.Remove(drTemp)
                    End If

                End Sub

                Public Property PendienteActualizar() As Boolean
                    Get
                        Return p_boolActualizar
                    End Get
                    Set(ByVal Value As Boolean)
                        p_boolActualizar = Value
                    End Set
                End Property

                ''' <summary>
                ''' The setter has a side effect: storing an index immediately loads that row into
                ''' the object.
                ''' </summary>
                Public Property intDatos() As Integer
                    Get
                        Return p_intDatos
                    End Get
                    Set(ByVal Value As Integer)
                        p_intDatos = Value
                        AsignarDatosAClase()
                    End Set
                End Property

                Public Sub New(ByVal objClase As cBaseFD, ByVal dtDatos As DataTable)
                    p_dtDatos = dtDatos
                    p_objClase = objClase
                    p_boolActualizar = True
                    p_intDatos = -1
                End Sub

                ''' <summary>
                ''' A collection gets a new detail for each row. LoadNewClass must run before Add so
                ''' that the detail is keyed by its stored identifier instead of the temporary one
                ''' from NextID, and it is then marked Saved because it matches the database. Any
                ''' other object is filled directly. Either way the item stops being pending, so
                ''' RecogerIds no longer requests it.
                ''' </summary>
                Private Sub AsignarDatosAClase()

                    If intDatos <> -1 Then

                        If p_objClase.Type = enumTypeClass.CollectionDetailsFD Then
                            p_objClase.SetOpening(True)
                            Dim objCollectionDetailsFD As cBaseFD.cCollectionDetailsFD = CType(p_objClase, cBaseFD.cCollectionDetailsFD)
                            Dim objDetailsFD As cBaseFD.cDetailsFD = objCollectionDetailsFD.NewDetailCollection
                            Common.Config.ClassOpening.LoadNewClass(objDetailsFD, p_dtDatos.Rows(intDatos))
                            objDetailsFD.SetStateItem(cDetailsFD.enumStateDetail.Saved)
                            objCollectionDetailsFD.Add(objDetailsFD)
                            p_objClase.SetOpening(False)
                        Else
                            Common.Config.ClassOpening.LoadNewClass(p_objClase, p_dtDatos.Rows(intDatos))
                        End If

                        p_boolActualizar = False
                    End If

                End Sub

            End Class

        End Class


#End Region

#Region "XML"


        Private Class XML
            Private Sub Write(ByVal cBaseFD As cBaseFD)

            End Sub

            Sub New(ByVal cBaseFD As cBaseFD)
                Write(cBaseFD)
            End Sub

            Private Class LMX
                Public Property OL() As Object
                    Get
                        Return p_OL
                    End Get
                    Set(ByVal Value As Object)
                    End Set
                End Property
                Private p_OL As Object
                Sub New()
                    p_OL = "Demo Versión 1.0 FD."
                End Sub
            End Class
        End Class
#End Region

#Region "Properties Validation"
        ''' <summary>
        ''' Every Validate helper follows one pattern. The check runs first; a non-empty error text
        ''' throws ExceptionPropertyValidation with the rejected value before any change is
        ''' recorded. Otherwise eChanged is raised and the value is returned for the setter to
        ''' store. Handlers therefore run before the field is assigned and must take the new value
        ''' from the event argument. ValidateBoolean has nothing to check.
        ''' </summary>
        Public Function ValidateBoolean( _
                                        ByVal strNameProperty As String, _
                                        ByVal boolValue As Boolean) As Boolean
            ThrowEventChanged(boolValue, strNameProperty)
            Return boolValue
        End Function

        Public Function ValidateString( _
                                        ByVal strNameProperty As String, _
                                        ByVal strValue As String, _
                                        ByVal boolAllowDBNull As Boolean, _
                                        ByVal intMaxLength As Int32, _
                                        Optional ByVal strCustomError As String = "") As String
            Dim strTempError As String
            strTempError = DataValidationString( _
                                                strNameProperty, _
                                                strValue, _
                                                boolAllowDBNull, _
                                                intMaxLength, _
                                                strCustomError)

            If strTempError <> "" Then Throw New ExceptionPropertyValidation(strTempError, strValue)
            ThrowEventChanged(strValue, strNameProperty)
            Return strValue

        End Function

        Public Function ValidateByte(ByVal strNameProperty As String, _
                                        ByVal bytValue As Byte, _
                                        ByVal bytMinValue As Byte, _
                                        ByVal bytMaxValue As Byte, _
                                        Optional ByVal strCustomError As String = "") As Byte
            Dim strTempError As String
            strTempError = DataValidationByte(strNameProperty, _
                                               bytValue, _
                                               bytMinValue, _
                                               bytMaxValue, _
                                               strCustomError)

            If strTempError <> "" Then Throw New ExceptionPropertyValidation(strTempError, bytValue)
            ThrowEventChanged(bytValue, strNameProperty)
            Return bytValue

        End Function

        Public Function ValidateInteger(ByVal strNameProperty As String, _
                                       ByVal intValue As Integer, _
                                       Optional ByVal intMinValue As Integer = 0, _
                                       Optional ByVal intMaxValue As Integer = 0, _
                                       Optional ByVal strCustomError As String = "") As Integer
            Dim strTempError As String
            strTempError = DataValidationInteger(strNameProperty, _
                                                   intValue, _
                                                   intMinValue, _
                                                   intMaxValue, _
                                                   strCustomError)

            If strTempError <> "" Then Throw New ExceptionPropertyValidation(strTempError, intValue)
            ThrowEventChanged(intValue, strNameProperty)
            Return intValue

        End Function

        Public Function ValidateDouble(ByVal strNameProperty As String, _
                                             ByVal dblValue As Double, _
                                             ByVal intNumericPrecision As Int32, _
                                             ByVal intNumericScale As Int32, _
                                             ByVal dblMinValue As Double, _
                                             ByVal dblMaxValue As Double, _
                                             Optional ByVal strCustomError As String = "") As Double
            Dim strTempError As String
            strTempError = DataValidationDouble( _
                                                strNameProperty, _
                                                  dblValue, _
                                                  intNumericPrecision, _
                                                  intNumericScale, _
                                                  dblMinValue, _
                                                  dblMaxValue, _
                                                  strCustomError)

            If strTempError <> "" Then Throw New ExceptionPropertyValidation(strTempError, dblValue)
            ThrowEventChanged(dblValue, strNameProperty)
            Return dblValue

        End Function

        Public Function ValidateDecimal(ByVal strNameProperty As String, _
                                        ByVal decValue As Decimal, _
                                        ByVal intNumericPrecision As Int32, _
                                        ByVal intNumericScale As Int32, _
                                        ByVal decMinValue As Decimal, _
                                        ByVal decMaxValue As Decimal, _
                                        Optional ByVal strCustomError As String = "") As Decimal
            Dim strTempError As String
            strTempError = DataValidationDecimal( _
                                                strNameProperty, _
                                                  decValue, _
                                                  intNumericPrecision, _
                                                  intNumericScale, _
                                                  decMinValue, _
                                                  decMaxValue, _
                                                  strCustomError)

            If strTempError <> "" Then Throw New ExceptionPropertyValidation(strTempError, decValue)
            ThrowEventChanged(decValue, strNameProperty)
            Return decValue

        End Function

        Public Function ValidateDate(ByVal strNameproperty As String, _
                                           ByVal dtValue As Date, _
                                           ByVal boolAllowDBNull As Boolean, _
                                           Optional ByVal strCustomError As String = "") As Date
            Dim strTempError As String
            strTempError = DataValidationDate(strNameproperty, _
                                              dtValue, _
                                              boolAllowDBNull, _
                                            strCustomError)

            If strTempError <> "" Then Throw New ExceptionPropertyValidation(strTempError, dtValue)
            ThrowEventChanged(dtValue, strNameproperty)
            Return dtValue

        End Function

        Public Function ValidateImage(ByVal strNameproperty As String, _
                                                ByVal imgValue As System.Drawing.Image, _
                                                ByVal boolAllowDBNull As Boolean, _
                                                Optional ByVal strCustomError As String = "") As System.Drawing.Image
            Dim strTempError As String
            strTempError = DataValidationImage(strNameproperty, _
                                               imgValue, _
                                               boolAllowDBNull, _
                                                strCustomError)

            If strTempError <> "" Then Throw New ExceptionPropertyValidation(strTempError, imgValue)
            ThrowEventChanged(imgValue, strNameproperty)
            Return imgValue

        End Function

        ''' <summary>
        ''' Only checks the value. SetFKClass raises the change after the key has been assigned.
        ''' </summary>
        Private Function ValidateFK(ByVal strNameproperty As String, _
                                    ByVal objValue As cBaseFD, _
                                    ByVal boolAllowDBNull As Boolean, _
                                           Optional ByVal strCustomError As String = "") As Boolean
            Dim strTempError As String
            strTempError = DataValidationFK(strNameproperty, _
                                            objValue, _
                                            boolAllowDBNull, _
                                            strCustomError)
            If strTempError <> "" Then Throw New ExceptionPropertyValidation(strTempError, objValue)
            Return True

        End Function

#End Region


#Region " cMasterFD "
        ''' <summary>
        ''' Top-level object. It can open a transaction of its own for a save or delete and offers
        ''' cancellable events around both.
        ''' </summary>
        Public MustInherit Class cMasterFD : Inherits cBaseFD

#Region " Events "

            ''' <summary>
            ''' A handler that sets Cancel stops Save before any transaction is opened.
            ''' </summary>
            Public Event eBeforeSave As dBeforeSave

            Public Event eAfterSave As dAfterSave

            ''' <summary>
            ''' A handler that sets Cancel makes Delete return False before any transaction is
            ''' opened.
            ''' </summary>
            Public Event eBeforeDelete As dBeforeDelete

            Public Event eAfterDelete As dAfterDelete


            ''' <summary>
            ''' The cancel flag starts from the value passed in and comes back as whatever the
            ''' handlers left in the argument.
            ''' </summary>
            Private Function ThrowEventBeforeSave(ByRef boolCancel As Boolean) As Boolean
                Dim ac As New cArgumentCancelEvent(boolCancel)
                RaiseEvent eBeforeSave(Me, ac)
                Return ac.Cancel
            End Function

            Private Sub ThrowEventAfterSave(ByVal intIdentifier As Int32)
                RaiseEvent eAfterSave(Me, New cArgumentIDEvent(intIdentifier))
            End Sub

            Private Function ThrowEventBeforeDelete() As Boolean
                Dim ac As New cArgumentCancelEvent(False)

                RaiseEvent eBeforeDelete(Me, ac)
                Return ac.Cancel

            End Function

#End Region

#Region " Save "

            ''' <summary>
            ''' With no transaction passed in, a new one is begun on Common.Config.ConnectionBD,
            ''' which must already be open. This object then commits or rolls it back. With a
            ''' caller's transaction, committing is left to the caller, whose commit still reaches
            ''' every object that was saved.
            ''' </summary>
            Public Sub Save(Optional ByVal objTransactionFD As cTransactionFD = Nothing)

                If Not ThrowEventBeforeSave(False) Then
                    Try
                        If objTransactionFD Is Nothing Then
                            SetIsTansacctionMy(True)
                            SaveFriend(New cTransactionFD(Common.Config.ConnectionBD.BeginTransaction()))
                        Else
                            SetIsTansacctionMy(False)
                            SaveFriend(objTransactionFD)
                        End If

                    Catch ex As Exception
                        ThrowMessageError(False, Me, ex, "Save")
                    End Try
                End If

            End Sub


            ''' <summary>
            ''' Attaches the transaction, runs the shared save, and commits only a transaction that
            ''' this object created. That commit raises OnCommit on every attached object. On
            ''' failure, such a transaction is rolled back. Finally clears IsTansacctionMy so the
            ''' flag does not outlive this call.
            ''' </summary>
            Friend NotOverridable Overrides Sub SaveFriend(ByVal objTransactionFD As cTransactionFD)

                Try
                    If objTransactionFD Is Nothing Then
                        Throw New Exception("Transaction invalid.")
                    End If

                    SetTransactionFD(objTransactionFD)

                    MyBase.SaveFriend(TransactionFD)
                    If IsTansacctionMy Then TransactionFD.Commit()

                Catch ex As Exception

                    If IsTansacctionMy Then
                        Try

                            TransactionFD.Rollback()
                        Catch Ex2 As Exception
                            ThrowMessageError(False, Me, Ex2, "Rollback In Save")
                        End Try
                    End If
                    ThrowMessageError(False, Me, ex, "Save")

                Finally
                    SetIsTansacctionMy(False)
                End Try

            End Sub
#End Region

#Region " Delete "

            ''' <summary>
            ''' Returns False when a handler cancels or when an exception reaches this method, and
            ''' True otherwise.
            ''' </summary>
            Public Function Delete(Optional ByVal objTransactionFD As cTransactionFD = Nothing) As Boolean

                If ThrowEventBeforeDelete() Then Return False
                Try
                    If objTransactionFD Is Nothing Then
                        SetIsTansacctionMy(True)
                        DeleteFriend(New cTransactionFD(Common.Config.ConnectionBD.BeginTransaction()))
                    Else
                        SetIsTansacctionMy(False)
                        DeleteFriend(objTransactionFD)
                    End If
                    Return True

                Catch ex As Exception
                    ThrowMessageError(False, Me, ex, "Delete")
                    Return False
                End Try
            End Function

            ''' <summary>
            ''' Uses the same ownership rule as SaveFriend: it commits or rolls back only a
            ''' transaction that this object began.
            ''' </summary>
            Friend NotOverridable Overrides Sub DeleteFriend(ByVal objTransactionFD As cTransactionFD)

                Try

                    SetTransactionFD(objTransactionFD)
                    MyBase.DeleteFriend(TransactionFD)
                    If IsTansacctionMy Then TransactionFD.Commit()

                Catch ex As Exception
                    If IsTansacctionMy Then
                        Try
                            TransactionFD.Rollback()
                        Catch Ex2 As Exception
                            ThrowMessageError(False, Me, Ex2, "Rollback In Delete")
                        End Try
                    End If
                    ThrowMessageError(False, Me, ex, "Delete")
                Finally
                    SetIsTansacctionMy(False)
                End Try

            End Sub

#End Region

#Region " Cargar "

            Public Sub New()
                MyBase.New(enumTypeClass.MasterFD)
            End Sub
#End Region


        End Class
#End Region

#Region " cMasterDataFD "

        ''' <summary>
        ''' One-to-one extension of a master, kept in its own table under the master's identifier.
        ''' Its Identifier shadows the base one. Code typed as cMasterDataFD therefore sees the
        ''' container's identifier, while cBaseFD code such as TipoOperacionSave sees the base
        ''' value, which stays -1 until a row is loaded or inserted.
        ''' </summary>
        Public MustInherit Class cMasterDataFD : Inherits cBaseFD : Implements iClassConfOpenProperty
            Private p_objContainer As cMasterFD
            Private p_boolAllowDBMull As Boolean
            Private p_boolIsNull As Boolean

            Private p_boolOpenClass As Boolean
            Private p_boolClassOpened As Boolean

            Public ReadOnly Property Container() As cMasterFD
                Get
                    Return p_objContainer
                End Get
            End Property

            Public Shadows ReadOnly Property Identifier() As Integer
                Get
                    Return Container.Identifier
                End Get
            End Property

            ''' <summary>
            ''' When True, LoadCollections loads this object together with its container; otherwise
            ''' GetMasterDataFD loads it on first access.
            ''' </summary>
            Public Property OpenClass() As Boolean Implements iClassConfOpenProperty.OpenClass
                Set(ByVal Value As Boolean)
                    p_boolOpenClass = Value
                End Set
                Get
                    Return p_boolOpenClass
                End Get
            End Property

            ''' <summary>
            ''' Set once the object has been loaded or saved, which stops GetMasterDataFD from
            ''' loading it again.
            ''' </summary>
            Public ReadOnly Property ClassOpened() As Boolean Implements iClassConfOpenProperty.ClassOpened
                Get
                    Return p_boolClassOpened
                End Get
            End Property

            Private Sub SetClassOpened(ByVal value As Boolean) Implements iClassConfOpenProperty.SetClassOpened
                p_boolClassOpened = value
            End Sub

            ''' <summary>
            ''' Sealed so that subclasses cannot replace the shared save and delete path.
            ''' </summary>
            Friend NotOverridable Overrides Sub DeleteFriend(ByVal objTransactionFD As cTransactionFD)
                MyBase.DeleteFriend(objTransactionFD)
            End Sub

            Friend NotOverridable Overrides Sub SaveFriend(ByVal objTransactionFD As cTransactionFD)
                MyBase.SaveFriend(objTransactionFD)
            End Sub

            ''' <summary>
            ''' Registers with the container before anything else, so that the container hears this
            ''' object's edits and saves it. OpenClass starts as False, which means lazy loading.
            ''' </summary>
            Public Sub New(ByVal objContainer As cMasterFD)
                MyBase.New(enumTypeClass.MasterDataFD)

                If objContainer Is Nothing Then Throw New ArgumentNullException("objContainer")
                objContainer.ADDListCollectionAndMasterData(Me)
                p_objContainer = objContainer
                p_boolIsNull = True
                Me.OpenClass = False

            End Sub

            ''' <summary>
            ''' Drops the container reference before the base clears the rest.
            ''' </summary>
            Protected Overrides Sub Dispose(ByVal disposing As Boolean)
                p_objContainer = Nothing
                MyBase.Dispose(disposing)
            End Sub

        End Class

#End Region

#Region " cCollectionDetailsFD "
        ''' <summary>
        ''' List of detail rows keyed by "ID" plus each item's identifier. Items deleted by the user
        ''' are queued until commit. The collection has no row of its own: its insert and update
        ''' commands are Nothing, LoadDataProperties is empty, and DeleteFriend does nothing.
        ''' </summary>
        Public MustInherit Class cCollectionDetailsFD : Inherits cBaseFD : Implements iClassConfOpenProperty

            Public MustOverride Function NewDetailCollection() As cDetailsFD

            Private p_arrItems As ArrayList
            Private p_hshKeys As Hashtable
            ''' <summary>
            ''' The object whose identifier the collection exposes as its own and whose child list
            ''' holds the collection.
            ''' </summary>
            Private p_objContainer As cBaseFD
            ''' <summary>
            ''' Source of temporary negative identifiers for new items; it starts at 0.
            ''' </summary>
            Private p_intLastID As Integer
            ''' <summary>
            ''' Stored items removed with DeleteItem, waiting for their DELETE on the next save.
            ''' </summary>
            Private p_arrItemsDeleted As ArrayList
            ''' <summary>
            ''' Set by DeleteAll so that the single eBeforeClear decides for the whole clear,
            ''' instead of one before-delete event per item.
            ''' </summary>
            Private boolProcesosMasivos As Boolean

            Private Property ProcesosMasivos() As Boolean
                Get
                    Return boolProcesosMasivos
                End Get
                Set(ByVal Value As Boolean)
                    boolProcesosMasivos = Value
                End Set
            End Property


#Region " Events "

            Public Event eBeforeItemAdded As dBeforeItemAdded

            Public Event eAfterItemAdded As dAfterItemAdded

            Public Event eBeforeItemDeleted As dBeforeItemDeleted

            Public Event eAfterItemDeleted As dAfterItemDeleted

            Public Event eBeforeClear As dBeforeClear

            Public Event eAfterClear As dAfterClear


            ''' <summary>
            ''' In bulk mode it returns False without raising the event, so no single item can veto
            ''' a clear that was already accepted.
            ''' </summary>
            Private Function ThrowEventBeforeItemDeleted(ByVal Item As cDetailsFD) As Boolean

                Dim ac As New cArgumentItemCancelEvent(Item, False)

                If ProcesosMasivos Then Return False

                RaiseEvent eBeforeItemDeleted(Me, ac)
                Return ac.Cancel

            End Function

            Private Sub ThrowEventAfterItemDeleted(ByVal Item As cDetailsFD)
                RaiseEvent eAfterItemDeleted(Me, New cArgumentItemEvent(Item))
            End Sub

#End Region

#Region " Properties "

            Private p_boolOpenClass As Boolean
            Private p_boolClassOpened As Boolean

            Public Property OpenClass() As Boolean Implements iClassConfOpenProperty.OpenClass
                Set(ByVal Value As Boolean)
                    p_boolOpenClass = Value
                End Set
                Get
                    Return p_boolOpenClass
                End Get
            End Property

            Public ReadOnly Property ClassOpened() As Boolean Implements iClassConfOpenProperty.ClassOpened
                Get
                    Return p_boolClassOpened
                End Get
            End Property

            Private Sub SetClassOpened(ByVal value As Boolean) Implements iClassConfOpenProperty.SetClassOpened
                p_boolClassOpened = value
            End Sub


            Public Shadows ReadOnly Property Identifier() As Integer
                Get
                    Return Container.Identifier
                End Get
            End Property

            ''' <summary>
            ''' Each read consumes a value: the first returns -1, the next -2, and so on. This keeps
            ''' the keys of unsaved items unique. Reading it anywhere else, even in a debugger
            ''' watch, uses up a number.
            ''' </summary>
            Friend ReadOnly Property NextID() As Integer
                Get
                    p_intLastID = p_intLastID - 1
                    Return p_intLastID
                End Get
            End Property

            ''' <summary>
            ''' Empties the list and the keys once the event is not cancelled. Unlike DeleteAll, it
            ''' queues nothing in ItemsDeleted, so nothing is deleted in the database on the next
            ''' save.
            ''' </summary>
            Private Sub Clear()
                Dim ac As New cArgumentCancelEvent(False)

                RaiseEvent eBeforeClear(Me, ac)
                If ac.Cancel Then Exit Sub

                p_arrItems.Clear()
                p_hshKeys.Clear()
                RaiseEvent eAfterClear(Me, New cArgumentEvent)

            End Sub

            Default Public ReadOnly Property Item(ByVal Index As Integer) As cDetailsFD
                Get
                    Return CType(p_arrItems.Item(Index), cDetailsFD)
                End Get
            End Property

            ''' <summary>
            ''' Looks an item up by its identifier: the temporary one until the item is saved.
            ''' </summary>
            Public ReadOnly Property ItemID(ByVal Identifier As Integer) As cDetailsFD
                Get
                    ' An unknown identifier gives Nothing, since Hashtable returns Nothing for a
                    ' missing key.
                    Return CType(p_hshKeys.Item("ID" & Identifier), cDetailsFD)
                End Get
            End Property


            ''' <summary>
            ''' Returns 0 after Dispose, which sets the list to Nothing.
            ''' </summary>
            Public ReadOnly Property Count() As Integer
                Get
                    If p_arrItems Is Nothing Then Return 0
                    Return p_arrItems.Count
                End Get
            End Property

            ''' <summary>
            ''' Counts the items whose state is anything but UDeleted.
            ''' </summary>
            Friend ReadOnly Property CountNoDeleted() As Integer
                Get
                    Dim intCountNoDeleted As Integer
                    Dim i As Integer
                    For i = 0 To Me.Count - 1
                        If Me.Item(i).StateItem <> cDetailsFD.enumStateDetail.UDeleted Then
                            intCountNoDeleted = intCountNoDeleted + 1
                        End If
                    Next
                    Return intCountNoDeleted
                End Get
            End Property

#End Region

#Region " Methods "

            ''' <summary>
            ''' Handler on each item's eChanged. Re-raising through the collection marks the
            ''' collection changed, and the container's handler then sets its collection flag. So a
            ''' detail edit reaches the master's save.
            ''' </summary>
            Private Sub ItemMod(ByVal Sender As cBaseFD, ByVal e As cArgumentSourceEvent)
                ThrowEventChanged(Me, e)
            End Sub

            ''' <summary>
            ''' Returns the item's position, or 0 when a handler cancels. The item is keyed by its
            ''' current identifier. An identifier that is already keyed makes Hashtable.Add throw,
            ''' after the item has already been appended to the list.
            ''' </summary>
            Public Overridable Function Add(ByVal Item As cDetailsFD) As Integer


                Dim ac As New cArgumentItemCancelEvent(Item, False)

                RaiseEvent eBeforeItemAdded(Me, ac)

                If Not ac.Cancel Then
                    Dim intCount As Integer = p_arrItems.Add(Item)
                    p_hshKeys.Add("ID" & Item.Identifier.ToString, Item)

                    AddHandler Item.eChanged, AddressOf ItemMod

                    RaiseEvent eAfterItemAdded(Me, New cArgumentItemEvent(Item))
                    ' The collection and, through its eChanged, its container are marked changed,
                    ' so the new item is written on the next save.
                    ThrowEventChanged(Me, New cArgumentSourceEvent(Me, Nothing))
                    Return intCount
                End If

            End Function

            ''' <summary>
            ''' The new detail already carries a temporary identifier and UInserted state from its
            ''' constructor.
            ''' </summary>
            Public Overridable Function Add() As Integer
                Dim objDetail As cDetailsFD = NewDetailCollection()
                Return Add(objDetail)
            End Function

            ''' <summary>
            ''' Both tests run even when Item is Nothing, because And does not short-circuit. An
            ''' item that was never saved (UInserted) is simply dropped. A stored item is marked
            ''' UDeleted and queued, so the next save deletes its row.
            ''' </summary>
            Public Overridable Sub DeleteItem(ByVal Item As cDetailsFD)

                If Not ThrowEventBeforeItemDeleted(Item) And Not Item Is Nothing Then

                    Remove(Item)

                    If Item.StateItem <> cDetailsFD.enumStateDetail.UInserted Then
                        Item.SetStateItem(cDetailsFD.enumStateDetail.UDeleted)
                        ItemsDeleted.Add(Item)
                    End If



                    RemoveHandler Item.eChanged, AddressOf ItemMod

                    ' No events are raised for an item that is in the middle of a save.
                    If Not Item.Saving Then
                        ThrowEventAfterItemDeleted(Item)
                        ThrowEventChanged(Me, New cArgumentSourceEvent(Me, Nothing))
                    End If
                End If
            End Sub

            Public Overridable Sub DeleteItemID(ByVal intID As Integer)


                Dim objDetailFD As cDetailsFD = ItemID(intID)
                DeleteItem(objDetailFD)

            End Sub

            ''' <summary>
            ''' Iterates over a copy because DeleteItem removes items from p_arrItems, and changing
            ''' a list during its For Each would throw. Stored items are deleted first and new ones
            ''' afterwards. The bulk flag keeps a single eBeforeClear in charge of the whole clear.
            ''' </summary>
            Public Overridable Sub DeleteAll()

                Dim arrNewItems As ArrayList
                Dim ac As New cArgumentCancelEvent(False)
                Try
                    RaiseEvent eBeforeClear(Me, ac)
                    If ac.Cancel Then Exit Sub

                    ProcesosMasivos = True

                    arrNewItems = New ArrayList
                    For Each objD As cDetailsFD In New ArrayList(p_arrItems)
                        If objD.StateItem = cDetailsFD.enumStateDetail.UInserted Then
                            arrNewItems.Add(objD)
                        Else
                            DeleteItem(objD)
                        End If

                    Next

                    For intc As Integer = 0 To arrNewItems.Count - 1
                        DeleteItem(CType(arrNewItems.Item(intc), cDetailsFD))
                    Next

                    RaiseEvent eAfterClear(Me, New cArgumentEvent)
                    ProcesosMasivos = False
                Catch ex As Exception
                    ThrowError(Me, "DeleteAll", ex)
                Finally
                    arrNewItems = Nothing
                End Try

            End Sub

            ''' <summary>
            ''' The key is built from the item's current identifier, so it only matches while that
            ''' identifier is the one the item was keyed with.
            ''' </summary>
            Private Sub Remove(ByVal Item As cDetailsFD)

                p_arrItems.Remove(Item)
                p_hshKeys.Remove("ID" & Item.Identifier.ToString)
                RemoveHandler Item.eChanged, AddressOf ItemMod

            End Sub

            Private Sub RemoveID(ByVal intID As Integer)
                Remove(ItemID(intID))
            End Sub

#Region " ItemsDeleted "
            ''' <summary>
            ''' Created on first use and reset to Nothing on commit by IniItemsDeleted.
            ''' </summary>
            Friend ReadOnly Property ItemsDeleted() As ArrayList
                Get
                    If p_arrItemsDeleted Is Nothing Then p_arrItemsDeleted = New ArrayList
                    Return p_arrItemsDeleted
                End Get
            End Property

            Private Sub IniItemsDeleted()
                p_arrItemsDeleted = Nothing
            End Sub

#End Region

#End Region

#Region " Master "

            Public ReadOnly Property Container() As cBaseFD
                Get
                    Return p_objContainer
                End Get
            End Property

            ''' <summary>
            ''' SaveCollection saves the items directly and never runs this override, so the
            ''' collection's empty insert and update commands are not requested on that path.
            ''' </summary>
            Friend NotOverridable Overrides Sub SaveFriend(ByVal objTransactionFD As cTransactionFD)
                MyBase.SaveFriend(objTransactionFD)
            End Sub

            ''' <summary>
            ''' A collection as a whole issues no command here; rows are removed only through
            ''' DeleteItem and the next save.
            ''' </summary>
            Friend NotOverridable Overrides Sub DeleteFriend(ByVal objTransactionFD As cTransactionFD)
            End Sub

#End Region

#Region " Create Class "

            ''' <summary>
            ''' Rejects a missing container and registers with it, so the container listens to this
            ''' collection and saves it. OpenClass starts as False, which means lazy loading.
            ''' </summary>
            Public Sub New(ByVal objContainer As cBaseFD)
                MyBase.New(enumTypeClass.CollectionDetailsFD)

                If objContainer Is Nothing Then Throw New ArgumentNullException("objContainer")
                objContainer.ADDListCollectionAndMasterData(Me)
                p_objContainer = objContainer
                p_arrItems = New ArrayList
                p_hshKeys = New Hashtable
                Me.OpenClass = False
            End Sub

#End Region

#Region " sobrescribe métodos de cBaseFD "
            Protected NotOverridable Overrides Function InsertSqlCommand() As System.Data.IDbCommand

                Return Nothing

            End Function

            Protected NotOverridable Overrides Function UpdateSqlCommand() As System.Data.IDbCommand

                Return Nothing

            End Function

            Protected NotOverridable Overrides Sub LoadDataProperties(ByVal drData As System.Data.DataRow)

            End Sub

#End Region

            ''' <summary>
            ''' Appends copies of the source's items that are not UDeleted, leaving the current
            ''' items in place. Each copy is a fresh detail with a new temporary identifier and
            ''' UInserted state, so the next save inserts them. The source must be a collection.
            ''' </summary>
            Public NotOverridable Overrides Sub Clone(ByVal objSource As cBaseFD)

                If objSource Is Nothing Then Throw New ArgumentNullException("objSource")
                If TypeOf objSource Is cCollectionDetailsFD Then
                    Dim objCollection As cCollectionDetailsFD = CType(objSource, cCollectionDetailsFD)
                    Dim objDetail As cDetailsFD
                    Dim i As Integer
                    For i = 0 To objCollection.Count - 1
                        If objCollection.Item(i).StateItem <> cDetailsFD.enumStateDetail.UDeleted Then
                            objDetail = NewDetailCollection()
                            If objDetail Is Nothing Then Throw New NullReferenceException("The function NewDetailCollection returns a null reference.")
                            objDetail.Clone(objCollection.Item(i))
                            Add(objDetail)
                        End If
                    Next
                Else
                    Throw New InvalidCastException
                End If

            End Sub

            ''' <summary>
            ''' Detaches and disposes every item before the lists are dropped, so no disposed item
            ''' still calls ItemMod.
            ''' </summary>
            Protected Overrides Sub Dispose(ByVal disposing As Boolean)
                If disposing Then
                    Dim i As Integer
                    For i = 0 To Count - 1
                        RemoveHandler Item(i).eChanged, AddressOf ItemMod
                        Item(i).Dispose()
                    Next
                End If

                p_arrItems = Nothing
                p_hshKeys = Nothing
                p_objContainer = Nothing
                MyBase.Dispose(disposing)
            End Sub

            ''' <summary>
            ''' Clears the deleted items once their DELETE commands are committed, and keys the items
            ''' again by their saved identifiers. A rollback leaves them queued for the next save.
            ''' </summary>
            Friend Overrides Sub TransactionFD_OnCommit()
                ' Keys are rebuilt because inserted items got their stored identifier when the
                ' insert ran, while they were still keyed by the temporary one. Example: an item
                ' keyed "ID-1" and saved as 57 is keyed "ID57" afterwards.
                MyBase.TransactionFD_OnCommit()
                Me.IniItemsDeleted()
                p_hshKeys.Clear()
                For Each objD As cDetailsFD In p_arrItems
                    p_hshKeys.Add("ID" & objD.Identifier.ToString, objD)
                Next
            End Sub

        End Class

#End Region

#Region " Class cDetailsFD "

        ''' <summary>
        ''' One row of a detail collection, tracking whether it still needs an insert, update or
        ''' delete.
        ''' </summary>
        Public MustInherit Class cDetailsFD : Inherits cBaseFD

            Private WithEvents p_objCollection As cCollectionDetailsFD

            ''' <summary>
            ''' Saved means the row matches the database; the other three name the database
            ''' operation the next save performs.
            ''' </summary>
            Public Enum enumStateDetail As Byte
                Saved = 1
                UUpdate = 2
                UDeleted = 3
                UInserted = 4
            End Enum

            Private p_enumStateItem As enumStateDetail
            ''' <summary>
            ''' The state as it was when the save started, restored on rollback.
            ''' </summary>
            Private p_enumBeforeStateItem As enumStateDetail

            Public ReadOnly Property StateItem() As enumStateDetail
                Get
                    Return p_enumStateItem
                End Get
            End Property

            ''' <summary>
            ''' Loading uses it to set Saved, and DeleteItem uses it to set UDeleted.
            ''' </summary>
            Friend Sub SetStateItem(ByVal newState As enumStateDetail)
                p_enumStateItem = newState
                If newState = enumStateDetail.UDeleted Then
                    'Necesario para que este marcada la llamada a la colección archivo padre y no se desprenda eliminado
                    'el archivo incial
                    SetChanged(Me, True)
                End If
            End Sub

            Private Property BeforeStateItem() As enumStateDetail
                Get
                    Return p_enumBeforeStateItem
                End Get
                Set(ByVal Value As enumStateDetail)
                    p_enumBeforeStateItem = Value
                End Set
            End Property

            Public ReadOnly Property Container() As cCollectionDetailsFD
                Get
                    Return p_objCollection
                End Get
            End Property

            ''' <summary>
            ''' Any edit to a Saved item turns it into UUpdate. Items in UInserted or UDeleted state
            ''' keep their operation. During a global load no eChanged is raised, so values being
            ''' loaded never change the state.
            ''' </summary>
            Private Sub cDetailsFD_eChanged(ByVal Sender As cBaseFD, ByVal e As cArgumentSourceEvent) Handles MyBase.eChanged
                If StateItem = enumStateDetail.Saved Then
                    p_enumStateItem = cDetailsFD.enumStateDetail.UUpdate
                End If
            End Sub

            ''' <summary>
            ''' After the base has adopted the identifier and cleared the flags, inserted and
            ''' updated items become Saved. A deleted item keeps UDeleted, since it has already left
            ''' the collection.
            ''' </summary>
            Friend Overrides Sub TransactionFD_OnCommit()
                MyBase.TransactionFD_OnCommit()
                SetSaving(True)
                Select Case StateItem

                    Case cDetailsFD.enumStateDetail.UUpdate
                        p_enumStateItem = cDetailsFD.enumStateDetail.Saved
                    Case cDetailsFD.enumStateDetail.UDeleted

                    Case cDetailsFD.enumStateDetail.UInserted
                        p_enumStateItem = cDetailsFD.enumStateDetail.Saved
                    Case cDetailsFD.enumStateDetail.Saved
                    Case Else

                End Select
                SetSaving(False)
            End Sub

            ''' <summary>
            ''' Restores the state from before the save, together with the identifier the base puts
            ''' back. A failed insert is therefore tried again as an insert.
            ''' </summary>
            Friend Overrides Sub TransactionFD_OnRollback()
                MyBase.TransactionFD_OnRollback()
                p_enumStateItem = BeforeStateItem
            End Sub


            ''' <summary>
            ''' The snapshot must be taken before the save, because the commit handler changes the
            ''' state.
            ''' </summary>
            Friend NotOverridable Overrides Sub SaveFriend(ByVal objTransactionFD As cTransactionFD)

                BeforeStateItem = StateItem
                MyBase.SaveFriend(objTransactionFD)

            End Sub

            ''' <summary>
            ''' A detail is deleted through its collection's queue and the next save, so this path
            ''' does nothing.
            ''' </summary>
            Friend NotOverridable Overrides Sub DeleteFriend(ByVal objTransactionFD As cTransactionFD)
            End Sub

            ''' <summary>
            ''' The detail is given a temporary negative identifier, UInserted state and a change
            ''' flag, so its first save inserts it. It does not add itself to the collection; the
            ''' parameterless Add, or a caller, must do that.
            ''' </summary>
            Public Sub New(ByVal objCollection As cCollectionDetailsFD)
                MyBase.New(enumTypeClass.DetailsFD)

                If objCollection Is Nothing Then Throw New ArgumentNullException("objCollection")

                p_objCollection = objCollection
                p_intIdentifier = Container.NextID
                p_enumStateItem = cDetailsFD.enumStateDetail.UInserted
                SetChanged(Me, True)
            End Sub

            ''' <summary>
            ''' Drops the collection reference before the base clears the rest.
            ''' </summary>
            Protected Overrides Sub Dispose(ByVal disposing As Boolean)
                p_objCollection = Nothing
                MyBase.Dispose(disposing)
            End Sub

        End Class

#End Region

    End Class
#End Region

End Namespace
