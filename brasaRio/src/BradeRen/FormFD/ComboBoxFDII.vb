' Wraps a Windows Forms drop-down list that binds to a DataTable filled from a database command,
' and exposes the chosen row as a cBaseFD.cMasterFD object through Value. LoadData stores the
' command and hands it to LoadDataBD. LoadDataBD fills the table through an OleDb or SQL adapter,
' picked by the configured connection type, and appends a row with Identifier -1 that stands for
' no value. A private flag tells selection changes made by the code apart from those made by the
' user; only user changes rebuild Value through NewInstance and raise eValueChanged. Key presses
' go through FuncionesCTL.KeyDown, which moves focus, clears the selection or opens the form
' returned by ShowFormEdit, after which the list is reloaded and reselected.
Namespace BradeRen.FormFD
''' <summary>
''' Makes eValueChanged the event a designer wires up by default for this control.
''' </summary>
<System.ComponentModel.DefaultEvent("eValueChanged")> _
Public Class ComboBoxFDII
    Inherits System.Windows.Forms.ComboBox
    Implements iKeyDown

    ''' <summary>
    ''' Raised only from the SelectedIndexChanged handler when the change did not come from the
    ''' code, after Value has been rebuilt.
    ''' </summary>
    Public Event eValueChanged As dValueChanged

    ''' <summary>
    ''' Called with the identifier of the current Value, or -1 when there is none; the form it
    ''' returns is shown modally and then disposed here.
    ''' </summary>
    Public Property ShowFormEdit() As dShowFormEdit
    ''' <summary>
    ''' Turns a selected integer identifier into the object stored in Value; when it is Nothing, the
    ''' list is not reloaded after the edit form closes.
    ''' </summary>
    Public Property NewInstance() As dNewInstance
    ' The query of the last LoadData, run again when the edit form closes.
    Private p_objSelectCommand As System.Data.IDbCommand

    ''' <summary>
    ''' Does nothing when the command is Nothing or the display member is empty. ValueMember is
    ''' fixed to "Identifier", so the query must return a column with that name as well as the
    ''' display column.
    ''' </summary>
    Public Sub LoadData(ByVal SelectCommand As System.Data.IDbCommand, _
                        ByVal strDisplayMember As String, _
                        ByVal boolReloadData As Boolean)
        If Not SelectCommand Is Nothing And Not strDisplayMember = "" Then
            p_objSelectCommand = SelectCommand
            MyBase.ValueMember = "Identifier"
            MyBase.DisplayMember = strDisplayMember
            LoadDataBD(SelectCommand, strDisplayMember, boolReloadData)
        End If
    End Sub

    'Variable que indica cuando se realiza un cambio interno que no debe cambiar el valor
    '  mientras se realizan las inicializaciones y cambios de las propiedades del control 
    Private p_boolInternalValueChanged As Boolean
    Private ReadOnly Property InternalValueChanged() As Boolean
        Get
            Return p_boolInternalValueChanged
        End Get
    End Property
    Private Sub SetInternalValueChanged(ByVal Value As Boolean)
        p_boolInternalValueChanged = Value
    End Sub

    ''' <summary>
    ''' Queries only when nothing is bound yet or a reload is asked for, so a later LoadData with
    ''' boolReloadData False keeps the old table. The internal flag covers the rebinding, so the
    ''' SelectedIndexChanged it triggers neither changes Value nor raises eValueChanged.
    ''' </summary>
    Private Sub LoadDataBD(ByVal SelectCommand As System.Data.IDbCommand, _
                            ByVal strDisplayMember As String, _
                            ByVal boolReloadData As Boolean)
        Dim dtCombo As System.Data.DataTable = Nothing

        If MyBase.DataSource Is Nothing Or (boolReloadData) Then
            Try
                SetInternalValueChanged(True)
                ' The command is cast to the adapter's own command type, so it must match the
                ' configured connection. With any other connection type dtCombo stays Nothing, and
                ' the NewRow call below throws into the Catch.
                Select Case brasaRio.Config.Common.Config.TypeConnection()
                    Case brasaRio.Config.cConfig.enumTypeConnection.TypeOleDbConnection
                        Dim dadapterCombo As System.Data.OleDb.OleDbDataAdapter = Nothing
                        Try
                            dadapterCombo = New System.Data.OleDb.OleDbDataAdapter(CType(SelectCommand, Data.OleDb.OleDbCommand))
                            dtCombo = New System.Data.DataTable
                            ' The Finally disposes the adapter even when Fill throws.
                            dadapterCombo.Fill(dtCombo)
                        Finally
                            If Not dadapterCombo Is Nothing Then
                                dadapterCombo.Dispose()
                            End If
                            dadapterCombo = Nothing
                        End Try
                    Case brasaRio.Config.cConfig.enumTypeConnection.TypeSQLConnection
                        Dim dadapterCombo As System.Data.SqlClient.SqlDataAdapter = Nothing
                        Try
                            dadapterCombo = New System.Data.SqlClient.SqlDataAdapter(CType(SelectCommand, Data.SqlClient.SqlCommand))
                            dtCombo = New System.Data.DataTable
                            dadapterCombo.Fill(dtCombo)
                        Finally
                            If Not dadapterCombo Is Nothing Then
                                dadapterCombo.Dispose()
                            End If
                            dadapterCombo = Nothing
                        End Try
                End Select
                Dim drwNewRoComboFD As System.Data.DataRow

                ' The none row is added after the query rows, so a query returning 3 rows gives a
                ' list of 4 with Identifier -1 last. Me.DisplayMember was already set by LoadData.
                drwNewRoComboFD = dtCombo.NewRow

                drwNewRoComboFD("Identifier") = -1
                drwNewRoComboFD(Me.DisplayMember) = _
                    brasaRio.Config.Common.Config.ConfigProperties.NullDescription
                dtCombo.Rows.Add(drwNewRoComboFD)

                ' Binding resets the selection, so the stored Value is selected again by its
                ' Identifier.
                MyBase.DataSource = dtCombo
                ' The list shows Value again, or the none entry when there is none.
                If p_objValue Is Nothing Then
                    MyBase.SelectedValue = -1
                Else
                    MyBase.SelectedValue = p_objValue.Identifier
                End If
            Catch ex As Exception
                ' Errors are reported rather than rethrown, and the Finally still clears the flag
                ' so later user changes are handled.
                utils.cUtils.ThrowMessageError(False, Nothing, ex, _
                "ComboBoxFDII.LoadDataBD")
            Finally
                dtCombo = Nothing
                SetInternalValueChanged(False)
            End Try
        End If
    End Sub


    'Valor de la propiedad Value
    Private p_objValue As cBaseFD.cMasterFD
    ''' <summary>
    ''' The getter returns the stored object, not one rebuilt from the list. The setter selects the
    ''' matching row under the internal flag, so setting Value from code never raises eValueChanged.
    ''' Passing the same reference again returns at once.
    ''' </summary>
    Property Value() As cBaseFD.cMasterFD
        Get
            Return p_objValue
        End Get
        Set(ByVal NewValue As cBaseFD.cMasterFD)
            Try
                ' si el valor ya está asignado no se hace nada
                If NewValue Is p_objValue Then Return

                SetInternalValueChanged(True)
                p_objValue = NewValue
                If NewValue Is Nothing Then
                    MyBase.SelectedValue = -1
                Else
                    MyBase.SelectedValue = NewValue.Identifier
                End If
            Finally
                SetInternalValueChanged(False)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Shared key handling; see FuncionesCTL.KeyDown.
    ''' </summary>
    Private Sub ComboBoxFDII_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        FuncionesCTL.KeyDown(Me, e)
    End Sub

    Sub New()
        ' Navigation to the edit form is on by default.
        AllowNavigation = True
        'Siempre utiliza la DropDownList, el cambio se realiza por teclado e igual se produce un
        '   error si se fija a otro valor
        MyBase.DropDownStyle = Windows.Forms.ComboBoxStyle.DropDownList
    End Sub

    ''' <summary>
    ''' Whatever value is set, the base style stays DropDownList.
    ''' </summary>
    Public Shadows Property DropDownStyle() As System.Windows.Forms.ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
        Set(ByVal Value As System.Windows.Forms.ComboBoxStyle)
            'Ignora el cambio 
            MyBase.DropDownStyle = Windows.Forms.ComboBoxStyle.DropDownList
        End Set
    End Property

    'Variable privada para AllowNavigation
    Private p_boolAllowNavigation As Boolean
    ''' <summary>
    ''' FuncionesCTL.KeyDown checks this before calling NavigateEditForm.
    ''' </summary>
    <System.ComponentModel.Category("FD")> _
    Public Property AllowNavigation() As Boolean Implements iKeyDown.AllowNavigation
        Get
            Return p_boolAllowNavigation
        End Get
        Set(ByVal Value As Boolean)
            p_boolAllowNavigation = Value
        End Set
    End Property

    Private Sub iKeyDown_Clear() Implements iKeyDown.Clear
        ' Selects the none row without the internal flag, so the SelectedIndexChanged handler sets
        ' Value to Nothing and raises eValueChanged if the index moves.
        MyBase.SelectedValue = -1
    End Sub

    ''' <summary>
    ''' After the dialog closes, the last command is run again with reload forced. LoadData first
    ''' reselects the old Value under the flag, then the OpenIdentifier assignment runs without it,
    ''' so Value is rebuilt and eValueChanged is raised for the form's item.
    ''' </summary>
    Private Sub iKeyDown_NavigateEditForm() Implements iKeyDown.NavigateEditForm
        Try
            If Not (ShowFormEdit Is Nothing) Then
                Dim IdentifierValue As Integer = -1
                If Not Value Is Nothing Then
                    IdentifierValue = Value.Identifier
                End If
                Dim frmNavegate As System.Windows.Forms.Form = ShowFormEdit(IdentifierValue)
                frmNavegate.WindowState = Windows.Forms.FormWindowState.Normal
                frmNavegate.StartPosition = Windows.Forms.FormStartPosition.CenterParent
                frmNavegate.ShowDialog()
                'Recarga el combo
                If TypeOf frmNavegate Is iFormEditMaster AndAlso Not NewInstance Is Nothing Then
                    LoadData(p_objSelectCommand, MyBase.DisplayMember, True)
                    MyBase.SelectedValue = CType(frmNavegate, iFormEditMaster).OpenIdentifier
                End If
                frmNavegate.Dispose()
                frmNavegate = Nothing
            End If
        Catch ex As Exception
            utils.cUtils.ThrowMessageError(True, Nothing, ex, "NavigateEditForm")
        End Try
    End Sub

    ''' <summary>
    ''' For a user pick such as identifier 7, NewInstance(7) becomes Value. The Value setter then
    ''' assigns SelectedValue 7 under the flag, so the nested SelectedIndexChanged is ignored and
    ''' the event is raised once.
    ''' </summary>
    Private Sub ComboBoxFDII_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SelectedIndexChanged
        ' Realiza el cambio del valor si no es uno interno y el generado por programa
        If Not InternalValueChanged Then
            If MyBase.SelectedValue = -1 Then
                Value = Nothing
            Else
                Value = NewInstance(CType(MyBase.SelectedValue, Integer))
            End If
            'envía el evento que ha cambiado 
            RaiseEvent eValueChanged(Me, New EventArgsValueChanged(Value))
        End If
    End Sub


End Class

''' <summary>
''' Carries the combo's new Value, typed as Object; Nothing means the none row.
''' </summary>
Public Class EventArgsValueChanged
    Inherits System.EventArgs
    Private p_objNewValue As Object
    ReadOnly Property NewValue() As Object
        Get
            Return p_objNewValue
        End Get
    End Property
    Public Sub New(ByVal objNewValue As Object)
        p_objNewValue = objNewValue
    End Sub
End Class
''' <summary>
''' Carries a cBaseFD value through an Object-free typed property.
''' </summary>
Class EventArgsUpdateValueChanged
    Inherits System.EventArgs
    Private p_objNewValue As cBaseFD
    ReadOnly Property NewValue() As cBaseFD
        Get
            Return p_objNewValue
        End Get
    End Property
    Public Sub New(ByVal objNewValue As cBaseFD)
        p_objNewValue = objNewValue
    End Sub
End Class

''' <summary>
''' Shared key dispatch for controls implementing iKeyDown; it does nothing unless the configured
''' keyboard is enabled. Each key is compared against the configured codes in order, and the first
''' match wins.
''' </summary>
Friend Class FuncionesCTL
    Public Shared Sub KeyDown(ByVal objControl As System.Windows.Forms.Control, ByVal e As System.Windows.Forms.KeyEventArgs)
        If brasaRio.Config.Common.Config.ConfigKeyBoard.EnableConfigKeyBoard AndAlso TypeOf objControl Is iKeyDown Then
            Dim objKeyDown As iKeyDown = CType(objControl, iKeyDown)
            Select Case e.KeyCode
                Case brasaRio.Config.Common.Config.ConfigKeyBoard.KeyPreviousControl
                    ' Arguments: backward, not tab stops only, into nested controls, wrapping at
                    ' the ends of the form's order.
                    objControl.FindForm().SelectNextControl(objControl, False, False, True, True)
                Case brasaRio.Config.Common.Config.ConfigKeyBoard.KeyNextControl
                    objControl.FindForm().SelectNextControl(objControl, True, False, True, True)
                Case brasaRio.Config.Common.Config.ConfigKeyBoard.KeyOpenEditForm
                    If objKeyDown.AllowNavigation Then
                        objKeyDown.NavigateEditForm()
                    End If
                Case brasaRio.Config.Common.Config.ConfigKeyBoard.KeySetNull
                    objKeyDown.Clear()
            End Select
        End If
    End Sub
End Class
End Namespace
