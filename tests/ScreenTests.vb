Imports System.Reflection
Imports brasaRio.BradeRen.FormFD
Imports ZenmeVan

''' <summary>
''' Each test drives the real screens on an STA thread of its own through RunUI. Names carry the
''' run's Tag so that filters and counts see only the rows this run stored. Toolbar buttons, keys
''' and protected handlers are reached by reflection, so no mouse or keyboard input is needed.
''' </summary>
Public Class ScreenTests
    Public Sub New()
        ' xUnit builds a new instance for each test, so this call runs before every test in the
        ' class.
        Db.Load()
    End Sub

    ''' <summary>
    ''' These are eight hex characters from a new GUID, fixed for the run. With them, a filter such
    ''' as "B10 " &amp; Tag matches only the rows this run created and none left by earlier runs in
    ''' the same database.
    ''' </summary>
    Private Shared ReadOnly Tag As String = Guid.NewGuid.ToString("N").Substring(0, 8)
    ''' <summary>
    ''' NonPublic is included because the protected OnXxx handlers and Paint, and the private field
    ''' msgbox_text, are all reached through these flags.
    ''' </summary>
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    ''' <summary>Runs the body on its own STA thread; each modal form that opens meanwhile (boxes,
    ''' dialogs, edit forms) is handed in turn to the next answer, from the message loop. Every
    ''' form still open at the end is closed.</summary>
    Private Shared Sub RunUI(ByVal body As Action, ParamArray answers As Action(Of Form)())
        ' This holds the first exception thrown either by the body or by an answer. It is rethrown
        ' on the test thread after the join, because an exception on the UI thread would otherwise
        ' be lost.
        Dim exFailed As Exception = Nothing
        ' The answers are copied in order, and each newly seen modal form takes the next one.
        ' Whatever is left over fails the test at the end, just as a missing answer does.
        Dim queAnswers As New Queue(Of Action(Of Form))(answers)
        Dim lstUnexpected As New List(Of String)
        Dim objThread As New Threading.Thread(
            Sub()
                ' The timer sees a dialog on every tick while it stays open. Add returns False
                ' after the first sighting, so each form takes exactly one answer.
                Dim setSeen As New HashSet(Of Form)
                Dim swRun = Stopwatch.StartNew
                ' A WinForms timer ticks on the thread that created it. Its ticks still arrive
                ' while the body is blocked in ShowDialog, because the modal loop pumps this
                ' thread's messages.
                Dim objTimer As New Timer With {.Interval = 100}
                AddHandler objTimer.Tick,
                    Sub()
                        ' ToArray takes a snapshot of the open forms, because closing a form
                        ' changes OpenForms while it is being enumerated.
                        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray
                            ' After 40 s every form still open is recorded and closed, modal or
                            ' not. Blocked ShowDialog calls then return, and the thread ends well
                            ' before the 60 s join.
                            If swRun.Elapsed.TotalSeconds > 40 Then
                                lstUnexpected.Add("Still open after 40 s: " & frm.Text)
                                frm.Close()
                            ElseIf frm.Modal AndAlso frm.Visible AndAlso setSeen.Add(frm) Then
                                ' The answer is dequeued when the form is first seen, so answers
                                ' pair with dialogs in the order they appear. An empty queue gives
                                ' Nothing.
                                Dim delAnswer = If(queAnswers.Count > 0, queAnswers.Dequeue, Nothing)
                                ' BeginInvoke runs the answer from the message loop after the tick
                                ' returns, not inside it. A dialog opened by the answer itself,
                                ' such as the languages form opening boxes, is therefore still
                                ' noticed by later ticks.
                                frm.BeginInvoke(New MethodInvoker(
                                    Sub()
                                        Try
                                            If delAnswer Is Nothing Then
                                                ' The form's type, title and its controls' texts are
                                                ' recorded so the failure shows which dialog nobody
                                                ' expected. Closing it lets the code that opened it
                                                ' carry on.
                                                lstUnexpected.Add(frm.GetType.Name & ": " & frm.Text & " " & String.Join("|", frm.Controls.Cast(Of Control).Select(Function(c) c.Text)))
                                                frm.Close()
                                            Else
                                                delAnswer(frm)
                                            End If
                                        Catch ex As Exception
                                            ' Only the first failure is kept. Closing the form
                                            ' makes the pending ShowDialog return, so a failed
                                            ' answer cannot hang the thread until the 40 s cutoff.
                                            If exFailed Is Nothing Then exFailed = ex
                                            frm.Close()
                                        End Try
                                    End Sub))
                            End If
                        Next
                    End Sub
                ' The timer starts before the body so that a dialog opened by the body's first
                ' call is already served.
                objTimer.Start()
                Try
                    body()
                Catch ex As Exception
                    If exFailed Is Nothing Then exFailed = ex
                Finally
                    ' The timer is disposed first so that no tick can answer or close forms while
                    ' the remaining ones are being disposed.
                    objTimer.Dispose()
                    For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray
                        frm.Dispose()
                    Next
                End Try
            End Sub)
        ' As a background thread, a hung UI thread cannot keep the test process alive after the
        ' join times out.
        objThread.IsBackground = True
        ' WinForms needs a single-threaded apartment for its dialogs and controls, and a new
        ' thread defaults to MTA.
        objThread.SetApartmentState(Threading.ApartmentState.STA)
        objThread.Start()
        ' The 60 s limit sits above the 40 s cutoff inside the thread, so a timeout here means the
        ' forced closes did not help either.
        Assert.True(objThread.Join(60000), "The screens did not close.")
        ' ExceptionDispatchInfo rethrows the exception with its original stack trace, pointing at
        ' the failing line inside the body or answer.
        If exFailed IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(exFailed).Throw()
        ' The test fails both when a dialog came with no answer and when an answer was never used.
        Assert.Empty(lstUnexpected)
        Assert.Empty(queAnswers)
    End Sub

    Private Shared Function Ctl(Of T As Control)(ByVal frm As Control, ByVal strName As String) As T
        ' Find searches all nested children and takes the first match. A missing name throws
        ' IndexOutOfRangeException, and a control of another type throws InvalidCastException.
        Return CType(frm.Controls.Find(strName, True)(0), T)
    End Function

    ''' <summary>Clicks a toolbar button as the toolbar does.</summary>
    Private Shared Sub Click(ByVal frm As Control, ByVal strToolBar As String, ByVal intButton As Integer)
        Dim tob = Ctl(Of ToolBar)(frm, strToolBar)
        ' ToolBar.OnButtonClick is protected. Invoking it raises ButtonClick with the chosen
        ' button just as a real click does, without moving the mouse or the focus.
        GetType(ToolBar).GetMethod("OnButtonClick", Flags).Invoke(tob, {New ToolBarButtonClickEventArgs(tob.Buttons(intButton))})
    End Sub

    Private Shared Sub Key(ByVal objControl As Control, ByVal enumKey As Keys)
        ' OnKeyDown raises the control's KeyDown event directly. Only KeyDown handlers see the
        ' key; the form's key preview and command-key processing are bypassed.
        GetType(Control).GetMethod("OnKeyDown", Flags).Invoke(objControl, {New KeyEventArgs(enumKey)})
    End Sub

    Private Shared Function NewIdioma(ByVal strIdioma As String) As cIdioma
        ' The Tag keeps language names unique across runs, which is what lets the B10 Enter test
        ' expect exactly one row after filtering on this name.
        Dim objIdioma As New cIdioma With {.Idioma = strIdioma & " " & Tag, .Cultura = "xx"}
        objIdioma.Save()
        Return objIdioma
    End Function

    ''' <summary>A stored form in one language with free-text questions.</summary>
    Private Shared Function NewFormulario(ByVal strNombre As String, ByVal objIdioma As cIdioma, ParamArray strTextos As String()) As cFormularioEncuesta
        ' A first argument of -1 gives the unsaved state the editor also reports, as later asserts
        ' show by checking Identifier = -1 after New, Clone or Delete.
        Dim objForm As New cFormularioEncuesta(-1, objIdioma)
        objForm.NombreFormulario = strNombre
        ' Traducciones(0) is the translation in the form's own language, the one the screens show
        ' in txtNombre.
        objForm.Traducciones(0).Nombre = strNombre
        For Each strTexto In strTextos
            ' NewDetailCollection only creates the question. It becomes part of the form when Add
            ' is called, before Save.
            Dim objCuestion = CType(objForm.Cuestiones.NewDetailCollection, cFormularioEncuestaCuestion)
            objCuestion.Tipo = cFormularioEncuestaCuestion.TipoCuestion.TextoLibre
            objCuestion.Traducciones(0).Texto = strTexto
            objForm.Cuestiones.Add(objCuestion)
        Next
        ' The form is stored so that the screens can open it by its Identifier and the find dialog
        ' can list it.
        objForm.Save()
        Return objForm
    End Function

    ''' <summary>Types into a control: it takes the focus, so the one left is validated.</summary>
    Private Shared Sub Type(ByVal objControl As Control, ByVal strText As String)
        ' Focus must succeed, which needs a visible, enabled control. Moving the focus validates
        ' the control left behind, so the text typed into it before reaches the record.
        Assert.True(objControl.Focus())
        objControl.Text = strText
    End Sub

    Private Shared Function SaveEnabled(ByVal frm As Form) As Boolean
        ' Index 6 is the tobEditData button the tests click to save, as the Identifier asserts
        ' after each such click confirm.
        Return Ctl(Of ToolBar)(frm, "tobEditData").Buttons(6).Enabled
    End Function

    ''' <summary>Answers a message box that shows the given text.</summary>
    Private Shared Function Reply(ByVal strText As String, ByVal enumResult As DialogResult) As Action(Of Form)
        Return Sub(box)
                   ' The box keeps its text in the private field msgbox_text. Contains lets the
                   ' shown text add to the configured message.
                   Assert.Contains(strText, CStr(box.GetType.GetField("msgbox_text", Flags).GetValue(box)))
                   ' Setting DialogResult on a modal form closes it, and the ShowDialog waiting on
                   ' it returns this value to the screen that asked.
                   box.DialogResult = enumResult
               End Sub
    End Function

    Private Shared ReadOnly Property Messages() As brasaRio.Config.cConfig.sConfigMessages
        Get
            Return brasaRio.Config.Common.Config.ConfigMessages
        End Get
    End Property

    ''' <summary>The find dialog's grid, its rows' view and the names of the columns it shows.</summary>
    Private Shared Function FindGrid(ByVal frmFind As Form, ByRef vw As DataView, ByRef strShown As String()) As DataGrid
        Dim grd = Ctl(Of DataGrid)(frmFind, "dgrdResult")
        ' Filtering acts on the DataTable's DefaultView, so vw.Count gives the rows left after
        ' each filter. Identifier stays a column of the table even though it is never shown.
        vw = CType(grd.DataSource, DataTable).DefaultView
        ' The shown columns are the mapping names of the first table style's column styles.
        ' Columns with no style, such as ID or binary ones, are absent here.
        strShown = grd.TableStyles(0).GridColumnStyles.Cast(Of DataGridColumnStyle).Select(Function(c) c.MappingName).ToArray
        Return grd
    End Function

    ''' <summary>
    ''' These are plain Xlib entry points, used to count real windows on the display from outside
    ''' the program that draws them.
    ''' </summary>
    Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal ptrName As IntPtr) As IntPtr
    Private Declare Function XDefaultRootWindow Lib "libX11.so.6" (ByVal ptrDisplay As IntPtr) As IntPtr
    Private Declare Function XQueryTree Lib "libX11.so.6" (ByVal ptrDisplay As IntPtr, ByVal ptrWindow As IntPtr, ByRef ptrRoot As IntPtr, ByRef ptrParent As IntPtr, ByRef ptrChildren As IntPtr, ByRef intCount As Integer) As Integer
    Private Declare Function XFetchName Lib "libX11.so.6" (ByVal ptrDisplay As IntPtr, ByVal ptrWindow As IntPtr, ByRef ptrName As IntPtr) As Integer
    Private Declare Function XCloseDisplay Lib "libX11.so.6" (ByVal ptrDisplay As IntPtr) As Integer

    ''' <summary>How many top-level windows on the display (Xvfb, no window manager) bear that
    ''' title.</summary>
    Private Shared Function WindowsTitled(ByVal strTitle As String) As Integer
        ' A null display name makes Xlib use the DISPLAY environment variable.
        Dim ptrDisplay = XOpenDisplay(IntPtr.Zero)
        Try
            Dim ptrRoot, ptrParent, ptrChildren, ptrName As IntPtr, intCount, intTitled As Integer
            ' Without a window manager, each top-level window is a direct child of the root.
            ' Children and intCount therefore list the windows whose titles are checked.
            XQueryTree(ptrDisplay, XDefaultRootWindow(ptrDisplay), ptrRoot, ptrParent, ptrChildren, intCount)
            For i As Integer = 0 To intCount - 1
                ' Each child is a Window ID of pointer size read from the returned array.
                ' XFetchName returns nonzero only for a named window, and the match is exact, so
                ' "ZenmeVan - x" would not count.
                If XFetchName(ptrDisplay, Runtime.InteropServices.Marshal.ReadIntPtr(ptrChildren, i * IntPtr.Size), ptrName) <> 0 AndAlso Runtime.InteropServices.Marshal.PtrToStringAnsi(ptrName) = strTitle Then intTitled += 1
            Next
            Return intTitled
        Finally
            ' The display connection is closed even when reading the tree throws.
            XCloseDisplay(ptrDisplay)
        End Try
    End Function

    ' Z0: the program started as the README starts it (mono ZenmeVan.exe) loads the configuration
    ' from its own setting and opens its main window, the survey-form editor, and keeps running.
    <Fact>
    Public Sub ProgramStartsAndOpensTheSurveyFormEditor()
        ' The executable is found from the test's output directory, four levels up, in the
        ' program's Debug net48 build output.
        Dim strExe = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../ZenmeVan/src/bin/Debug/net48/ZenmeVan.exe"))
        ' Windows with this title that already exist are counted first, so only one opened by this
        ' process raises the count.
        Dim intBefore = WindowsTitled("ZenmeVan")
        ' With UseShellExecute False, mono is started directly with the path as its single
        ' argument. The quotes keep a path with spaces in one piece.
        Using prc = Process.Start(New ProcessStartInfo("mono", """" & strExe & """") With {.UseShellExecute = False})
            Try
                Dim swWait = Stopwatch.StartNew
                ' The loop polls every 200 ms until a new window appears, the process ends, or 60
                ' s pass; the asserts that follow decide which case it was.
                While WindowsTitled("ZenmeVan") = intBefore AndAlso Not prc.HasExited AndAlso swWait.Elapsed.TotalSeconds < 60
                    Threading.Thread.Sleep(200)
                End While
                ' A further second lets a program that opens its window and then fails be caught
                ' as exited.
                Threading.Thread.Sleep(1000)
                ' ExitCode is only read when the process has exited, because reading it from a
                ' running process throws.
                Assert.False(prc.HasExited, "The program ended with exit code " & If(prc.HasExited, prc.ExitCode, 0))
                Assert.Equal(intBefore + 1, WindowsTitled("ZenmeVan"))
            Finally
                ' The process is killed in Finally, so a failed assert never leaves the program
                ' running after the test.
                If Not prc.HasExited Then prc.Kill()
                prc.WaitForExit(10000)
            End Try
        End Using
    End Sub

    ' B10: the find dialog shows the rows without their ID columns, narrows them as the filter is
    ' typed and returns the Identifier of the row picked with OK.
    <Fact>
    Public Sub FindDialogFiltersAsTypedAndReturnsThePickedIdentifier()
        Dim objIdioma = NewIdioma("B10")
        ' Both forms share the prefix "B10 " & Tag, so the filter typed later must leave exactly
        ' these two rows.
        NewFormulario("B10 " & Tag & " a", objIdioma)
        Dim objB = NewFormulario("B10 " & Tag & " b", objIdioma)
        Dim intFound As Integer
        RunUI(Sub() intFound = WindowsForm.Find(cFormularioEncuesta.FindSqlCommand),
              Sub(frmFind)
                  Dim vw As DataView = Nothing, strShown As String() = Nothing
                  Dim grd = FindGrid(frmFind, vw, strShown)
                  Assert.Equal({"NombreFormulario", "Estado", "Tipo", "FInicio", "FFin", "FPublicacion", "Observaciones"}, strShown)
                  Assert.Equal("NombreFormulario", Ctl(Of ComboBox)(frmFind, "cmbColumnas").Text)
                  ' Setting the text filters at once because "filter on Enter" is off. The filter
                  ' applies to the column chosen in cmbColumnas, NombreFormulario.
                  Ctl(Of TextBox)(frmFind, "txtFiltro").Text = "B10 " & Tag
                  Assert.Equal(2, vw.Count)
                  ' The two rows may come in either order. If row 0's Identifier is objB's, row 0
                  ' is chosen; otherwise objB's row must be row 1. OK must then return that
                  ' Identifier.
                  grd.CurrentCell = New DataGridCell(If(CInt(vw(0)!Identifier) = objB.Identifier, 0, 1), 0)
                  Ctl(Of Button)(frmFind, "bttOk").PerformClick()
              End Sub)
        Assert.Equal(objB.Identifier, intFound)
    End Sub

    ' B10: binary columns are not shown; with "filter on Enter" the typed text filters only on
    ' Enter; a double-click picks the row; Cancel gives -1.
    <Fact>
    Public Sub FindDialogFiltersOnEnterPicksOnDoubleClickAndCancels()
        Dim objIdioma = NewIdioma("B10 enter")
        ' CAST to BINARY(8) gives a Byte() column. The test shows that a binary column, like
        ' Identifier, is left out of the shown columns.
        Dim cmdFind As New SqlClient.SqlCommand("SELECT Identifier, Idioma, CAST(Idioma AS BINARY(8)) AS Firma FROM IDIOMA", CType(brasaRio.Config.Common.Config.ConnectionBD, SqlClient.SqlConnection))
        Dim intPicked, intCancelled As Integer
        RunUI(Sub()
                  intPicked = WindowsForm.Find(cmdFind)
                  intCancelled = WindowsForm.Find(cIdioma.FindSqlCommand)
              End Sub,
              Sub(frmFind)
                  Dim vw As DataView = Nothing, strShown As String() = Nothing
                  Dim grd = FindGrid(frmFind, vw, strShown)
                  Assert.Equal(GetType(Byte()), vw.Table.Columns("Firma").DataType)
                  Assert.Equal({"Idioma"}, strShown)
                  ' intAll is the unfiltered count. Typing with chkEnter checked must leave it
                  ' unchanged until Enter is pressed.
                  Dim intAll = vw.Count
                  Ctl(Of CheckBox)(frmFind, "chkEnter").Checked = True
                  Dim txt = Ctl(Of TextBox)(frmFind, "txtFiltro")
                  txt.Text = objIdioma.Idioma
                  Assert.Equal(intAll, vw.Count)
                  ' Chr(13) sent to OnKeyPress is the Enter that applies the filter. The language
                  ' name holds the Tag, so exactly one row remains.
                  GetType(Control).GetMethod("OnKeyPress", Flags).Invoke(txt, {New KeyPressEventArgs(Chr(13))})
                  Assert.Equal(1, vw.Count)
                  grd.CurrentCell = New DataGridCell(0, 0)
                  ' A double-click on the current row picks it as OK does, closing the dialog with
                  ' that row's Identifier.
                  GetType(Control).GetMethod("OnDoubleClick", Flags).Invoke(grd, {EventArgs.Empty})
              End Sub,
              Sub(frmFind) Ctl(Of Button)(frmFind, "bttCancel").PerformClick())
        Assert.Equal(objIdioma.Identifier, intPicked)
        Assert.Equal(-1, intCancelled)
    End Sub

    ' B11 (Z0's main window): a new survey form typed in the chosen language is saved; its clone
    ' is saved too; Find loads the first again and Delete, once confirmed, removes it; a form
    ' shown with OpenIdentifier opens that record.
    <Fact>
    Public Sub SurveyFormEditorSavesClonesFindsAndDeletes()
        Dim objIdioma = NewIdioma("B11")
        Dim strNombre = "B11 " & Tag
        Dim intFirst, intClone As Integer
        RunUI(Sub()
                  Dim frm As New frmFormularioEncuesta
                  frm.Show()
                  ' The language is chosen before New, and New takes the combo's selection as the
                  ' edit language, as the next assert checks.
                  Ctl(Of ComboBoxFDII)(frm, "cmbIdioma").SelectedValue = objIdioma.Identifier
                  Click(frm, "tobEditData", 2)
                  Assert.Equal(objIdioma.Identifier, frm.Formulario.IdiomaTexto.Identifier)
                  Type(Ctl(Of Control)(frm, "txtNombreFormulario"), strNombre)
                  Type(Ctl(Of Control)(frm, "txtNombre"), strNombre & " es")
                  Click(frm, "tobEditData", 6)
                  intFirst = frm.Formulario.Identifier
                  Assert.True(intFirst > 0)

                  ' The clone copies the translations and questions; its own name is typed.
                  Click(frm, "tobEditData", 4)
                  Assert.Equal(-1, frm.Formulario.Identifier)
                  Assert.Equal("", Ctl(Of Control)(frm, "txtNombreFormulario").Text)
                  Assert.Equal(strNombre & " es", Ctl(Of Control)(frm, "txtNombre").Text)
                  Type(Ctl(Of Control)(frm, "txtNombreFormulario"), strNombre & " clone")
                  Click(frm, "tobEditData", 6)
                  intClone = frm.Formulario.Identifier

                  ' After New the name is blank. The queued answers then serve, in order, a
                  ' save-changes box (answered No), the find dialog, and the delete confirmation.
                  Click(frm, "tobEditData", 2)
                  Assert.Equal("", Ctl(Of Control)(frm, "txtNombreFormulario").Text)
                  ' The find dialog opened here returns intFirst, and the form loads that record.
                  Click(frm, "tobEditData", 3)
                  Assert.Equal(intFirst, frm.Formulario.Identifier)
                  Assert.Equal(strNombre, Ctl(Of Control)(frm, "txtNombreFormulario").Text)
                  ' The delete confirmation is answered OK, so the record is removed and the form
                  ' falls back to the unsaved -1 state.
                  Click(frm, "tobEditData", 8)
                  Assert.Equal(-1, frm.Formulario.Identifier)
                  frm.Close()
                  ' Close on a form shown with Show disposes it.
                  Assert.True(frm.IsDisposed)

                  ' OpenIdentifier is set before Show, so the form opens with that stored record
                  ' loaded.
                  Dim frmOpen As New frmFormularioEncuesta With {.OpenIdentifier = intClone}
                  frmOpen.Show()
                  Assert.Equal(intClone, frmOpen.Formulario.Identifier)
                  Assert.Equal(strNombre & " es", Ctl(Of Control)(frmOpen, "txtNombre").Text)
                  frmOpen.Close()
              End Sub,
              Reply(Messages.AskSaveChanges, DialogResult.No),
              Sub(frmFind)
                  Dim vw As DataView = Nothing, strShown As String() = Nothing
                  Dim grd = FindGrid(frmFind, vw, strShown)
                  Ctl(Of TextBox)(frmFind, "txtFiltro").Text = strNombre
                  Assert.Equal(2, vw.Count)
                  ' As in the B10 test, the row whose Identifier is intFirst is chosen whichever
                  ' order the two rows come in.
                  grd.CurrentCell = New DataGridCell(If(CInt(vw(0)!Identifier) = intFirst, 0, 1), 0)
                  Ctl(Of Button)(frmFind, "bttOk").PerformClick()
              End Sub,
              Reply(Messages.AskDeleteMaster, DialogResult.OK))
        ' Select with this expression returns an empty array once the first form is deleted. The
        ' clone, stored separately, keeps both names.
        Assert.Empty(cFormularioEncuesta.FormulariosEncuestas.Select("Identifier = " & intFirst))
        Dim objClone = cFormularioEncuesta.Open(intClone)
        Assert.Equal(strNombre & " clone", objClone.NombreFormulario)
        Assert.Equal(strNombre & " es", objClone.Traducciones(0).Nombre)
    End Sub
    ' B11: Save is enabled only while the record has changes; Delete asks first and Cancel keeps
    ' the record; Clone and Exit with pending changes ask: Cancel keeps the record and the form
    ' open, Yes saves and closes.
    <Fact>
    Public Sub SaveFollowsChangesAndDeleteAndExitAskFirst()
        Dim objForm = NewFormulario("B11 rules " & Tag, NewIdioma("B11 rules"))
        RunUI(Sub()
                  Dim frm As New frmFormularioEncuesta With {.OpenIdentifier = objForm.Identifier}
                  frm.Show()
                  Dim chk = Ctl(Of CheckBox)(frm, "chkPlantilla")
                  ' After the record opens, Save is disabled and Modificated is False. Ticking the
                  ' check box sets both, and saving clears both again.
                  Assert.False(SaveEnabled(frm) Or frm.Modificated)
                  chk.Checked = True
                  Assert.True(SaveEnabled(frm) And frm.Modificated)
                  Click(frm, "tobEditData", 6)
                  Assert.False(SaveEnabled(frm) Or frm.Modificated)
                  Assert.True(cFormularioEncuesta.Open(objForm.Identifier).Plantilla)

                  ' The delete box is answered Cancel, so the record stays loaded with the same
                  ' Identifier.
                  Click(frm, "tobEditData", 8)
                  Assert.Equal(objForm.Identifier, frm.Formulario.Identifier)
                  chk.Checked = False
                  ' Unticking leaves a pending change, so Clone asks to save. With Cancel, neither
                  ' the Identifier nor the single language changes.
                  Click(frm, "tobEditData", 4)
                  Assert.Equal({objForm.Identifier, 1}, {frm.Formulario.Identifier, frm.Formulario.Idiomas.Count})
                  ' The first Exit is answered Cancel and the form stays open. The second is
                  ' answered Yes, so the unticked box is saved and the form closes.
                  Click(frm, "tobEditData", 0)
                  Assert.True(frm.Visible)
                  Click(frm, "tobEditData", 0)
                  Assert.True(frm.IsDisposed)
              End Sub,
              Reply(Messages.AskDeleteMaster, DialogResult.Cancel),
              Reply(Messages.AskSaveChanges, DialogResult.Cancel),
              Reply(Messages.AskSaveChanges, DialogResult.Cancel),
              Reply(Messages.AskSaveChanges, DialogResult.Yes))
        Dim objStored = cFormularioEncuesta.Open(objForm.Identifier)
        Assert.Equal(objForm.NombreFormulario, objStored.NombreFormulario)
        ' Plantilla was stored True by the first save, so False here shows that the Yes on Exit
        ' saved the pending change.
        Assert.False(objStored.Plantilla)
    End Sub

    ' B12: the question form moves First, Previous, Next and Last over the questions, skipping a
    ' deleted one; New adds a blank question, Clone a copy of the shown one; Delete asks (Cancel
    ' keeps it), then deletes and closes; Exit closes.
    <Fact>
    Public Sub QuestionFormMovesOverUndeletedQuestionsAddsClonesAndDeletes()
        Dim objForm = NewFormulario("B12 " & Tag, NewIdioma("B12"), "q1", "q2", "q3", "q4")
        Dim colQ = objForm.Cuestiones
        Dim objQ1 = colQ(0), objQ3 = colQ(2), objQ4 = colQ(3)
        ' DeleteItem takes q2 out of the indexed items, leaving q1, q3, q4 at indexes 0 to 2. That
        ' is why New later brings the count to 4.
        colQ.DeleteItem(colQ(1))
        RunUI(Sub()
                  Dim frm As New frmCuestion(objQ3)
                  frm.Show()
                  Dim txtTexto = Ctl(Of Control)(frm, "txtTexto")
                  Assert.Equal("q3", txtTexto.Text)
                  ' From q3, button 6 goes to q1, skipping the deleted q2. Button 7 comes back to
                  ' q3, 8 goes to q4, and 5 returns to q1.
                  Click(frm, "tobEditData", 6)
                  Assert.Same(objQ1, frm.Cuestion)
                  Assert.Equal("q1", txtTexto.Text)
                  Click(frm, "tobEditData", 7)
                  Assert.Same(objQ3, frm.Cuestion)
                  Click(frm, "tobEditData", 8)
                  Assert.Same(objQ4, frm.Cuestion)
                  Click(frm, "tobEditData", 5)
                  Assert.Same(objQ1, frm.Cuestion)

                  ' Button 2 adds a blank question at the end: the count goes from 3 to 4, it is
                  ' shown, and its text box is empty.
                  Click(frm, "tobEditData", 2)
                  Assert.Equal(4, colQ.Count)
                  Assert.Same(colQ(3), frm.Cuestion)
                  Assert.Equal("", txtTexto.Text)
                  ' SelectedIndex is set from the enum value, so the combo's items follow the
                  ' enum's order; the text "Numero" checked later confirms the pairing.
                  Ctl(Of ComboBox)(frm, "cmbTipo").SelectedIndex = cFormularioEncuestaCuestion.TipoCuestion.Numero
                  Type(txtTexto, "q5")
                  ' Moving the focus to the check box validates txtTexto, so "q5" reaches the
                  ' question before Clone copies it.
                  Assert.True(Ctl(Of CheckBox)(frm, "chkRequerida").Focus())
                  Ctl(Of CheckBox)(frm, "chkRequerida").Checked = True
                  ' Button 3 clones the shown question to index 4 and shows the copy. The copy
                  ' keeps its type and its required flag, and q5 stays at index 3.
                  Click(frm, "tobEditData", 3)
                  Assert.Equal(5, colQ.Count)
                  Assert.Same(colQ(4), frm.Cuestion)
                  Assert.Equal("q5", colQ(3).Traducciones(0).Texto)
                  Assert.Equal(cFormularioEncuestaCuestion.TipoCuestion.Numero, frm.Cuestion.Tipo)
                  Assert.True(frm.Cuestion.Requerida)
                  Assert.Equal("Numero", Ctl(Of ComboBox)(frm, "cmbTipo").Text)

                  ' The first Delete is answered Cancel and keeps all 5. The second, answered OK,
                  ' removes the shown clone and closes the form, leaving q1, q3, q4, q5.
                  Click(frm, "tobEditData", 10)
                  Assert.Equal(5, colQ.Count)
                  Assert.True(frm.Visible)
                  Click(frm, "tobEditData", 10)
                  Assert.Equal(4, colQ.Count)
                  Assert.True(frm.IsDisposed)

                  Dim frmExit As New frmCuestion(objQ4)
                  frmExit.Show()
                  ' Exit with no changes closes at once. No answer is queued, so any box shown
                  ' here would fail the test.
                  Click(frmExit, "tobEditData", 0)
                  Assert.True(frmExit.IsDisposed)
              End Sub,
              Reply(Messages.AskDeleteDetailsFD, DialogResult.Cancel),
              Reply(Messages.AskDeleteDetailsFD, DialogResult.OK))
        Assert.Equal({"q1", "q3", "q4", "q5"}, Enumerable.Range(0, colQ.Count).Select(Function(i) colQ(i).Traducciones(0).Texto))
    End Sub

    ' B13: in the survey form's questions grid, the New button and F10 add a question and open the
    ' question form on it, the Edit button and F6 open it on the chosen row, the Delete button and
    ' F7 delete the chosen row. Check boxes show their values from the first row on, and a clone
    ' shows all its rows.
    <Fact>
    Public Sub QuestionsGridOpensTheQuestionFormFromButtonsAndKeys()
        Dim objForm = NewFormulario("B13 " & Tag, NewIdioma("B13"), "q1", "q2")
        Dim lstOpened As New List(Of cFormularioEncuestaCuestion)
        ' Each question form that opens records the question it shows and exits through button 0.
        ' Four copies are queued for the four openings.
        Dim delExit As Action(Of Form) = Sub(frmQ)
                                             lstOpened.Add(CType(frmQ, frmCuestion).Cuestion)
                                             Click(frmQ, "tobEditData", 0)
                                         End Sub
        RunUI(Sub()
                  Dim frm As New frmFormularioEncuesta With {.OpenIdentifier = objForm.Identifier}
                  frm.Show()
                  Dim grd = Ctl(Of DataGridFD)(frm, "grdCuestiones")
                  Dim colQ = frm.Formulario.Cuestiones
                  ' Two required questions: the first row's check box paints as the second's does.
                  colQ(0).Requerida = True
                  colQ(1).Requerida = True
                  ' The Requerida column's protected Paint overload draws one row's cell into a
                  ' 20x16 bitmap. The Base64 of the converted bitmap bytes lets two cells be
                  ' compared pixel for pixel.
                  Dim delPaint = Function(intRow As Integer)
                                     Using bmp As New Bitmap(20, 16), g = Graphics.FromImage(bmp)
                                         GetType(DataGridColumnStyle).GetMethod("Paint", Flags, Nothing, {GetType(Graphics), GetType(Rectangle), GetType(CurrencyManager), GetType(Integer)}, Nothing).Invoke(grd.Grid.TableStyles(0).GridColumnStyles("Requerida"), {g, New Rectangle(0, 0, 20, 16), grd.Grid.BindingContext(grd.Grid.DataSource), intRow})
                                         Return Convert.ToBase64String(CType(New ImageConverter().ConvertTo(bmp, GetType(Byte())), Byte()))
                                     End Using
                                 End Function
                  Assert.Equal(delPaint(1), delPaint(0))
                  ' The New button and F10 each add a question, taking the rows from 2 to 4. Edit
                  ' on row 1 and F6 on row 0 then open q2 and q1, which gives the order asserted
                  ' below.
                  Click(grd, "tobMenu", 0)
                  Key(grd.Grid, Keys.F10)
                  Assert.Equal(4, grd.Grid.DataSource.Rows.Count)
                  grd.Grid.CurrentCell = New DataGridCell(1, 0)
                  Click(grd, "tobMenu", 2)
                  grd.Grid.CurrentCell = New DataGridCell(0, 0)
                  Key(grd.Grid, Keys.F6)
                  Assert.Equal({colQ(2), colQ(3), colQ(1), colQ(0)}, lstOpened)

                  Dim objQ2 = colQ(1), objNew = colQ(2)
                  ' F7 deletes row 0 (q1). Row 2 is then the second added question, and the Delete
                  ' button removes it, leaving q2 and the first added one.
                  Key(grd.Grid, Keys.F7)
                  grd.Grid.CurrentCell = New DataGridCell(2, 0)
                  Click(grd, "tobMenu", 4)
                  Assert.Equal({objQ2, objNew}, {colQ(0), colQ(1)})
                  Assert.Equal(2, colQ.Count)
                  Assert.Equal(2, grd.Grid.DataSource.Rows.Count)
                  ' Clone with the second row chosen: the clone's grid shows both of its rows.
                  grd.Grid.CurrentCell = New DataGridCell(1, 0)
                  ' Clone asks to save the pending changes and is answered No, and Close is
                  ' answered No too. Because row 1 is current, VisibleRowCount confirms that the
                  ' grid does not hide the clone's first row.
                  Click(frm, "tobEditData", 4)
                  Assert.Equal(2, grd.Grid.VisibleRowCount)
                  frm.Close()
              End Sub,
              delExit, delExit, delExit, delExit,
              Reply(Messages.AskSaveChanges, DialogResult.No),
              Reply(Messages.AskSaveChanges, DialogResult.No))
    End Sub

    ' B13: a read-only questions grid opens no form and changes nothing from its buttons or keys.
    <Fact>
    Public Sub ReadOnlyQuestionsGridIgnoresButtonsAndKeys()
        Dim objForm = NewFormulario("B13 read-only " & Tag, NewIdioma("B13 read-only"), "q1")
        RunUI(Sub()
                  Dim frm As New frmFormularioEncuesta With {.OpenIdentifier = objForm.Identifier}
                  frm.Show()
                  Dim grd = Ctl(Of DataGridFD)(frm, "grdCuestiones")
                  ' No answers are queued, so a question form or box opened by any button or key
                  ' below would be recorded as unexpected.
                  grd.IsReadOnly = True
                  grd.Grid.CurrentCell = New DataGridCell(0, 0)
                  For Each intButton In {0, 2, 4}
                      Click(grd, "tobMenu", intButton)
                  Next
                  For Each enumKey In {Keys.F10, Keys.F6, Keys.F7}
                      Key(grd.Grid, enumKey)
                  Next
                  Assert.Equal(1, grd.Grid.DataSource.Rows.Count)
                  ' Changed staying False is also why Close raises no save box.
                  Assert.False(frm.Formulario.Changed)
                  frm.Close()
              End Sub)
    End Sub

    ' B14 in the survey form: the language combo lists the languages and <NULL>; F9 opens the
    ' languages form on the shown language, a language saved there is selected on return and
    ' becomes the edit language, and a list read again keeps it; F8 empties the combo. A missing
    ' date shows blank, Delete empties a date, Enter moves to the next control (which takes the
    ' emptied date) and PageUp back.
    <Fact>
    Public Sub SurveyFormControlsEditLanguageAndDates()
        Dim objIdioma = NewIdioma("B14")
        Dim objForm = NewFormulario("B14 " & Tag, objIdioma)
        ' Only FInicio is given a date, so FFin stays missing and the blank display of a null date
        ' can be checked.
        objForm.FInicio = New Date(2024, 5, 6)
        objForm.Save()
        Dim strNew = "B14 new " & Tag
        RunUI(Sub()
                  Dim frm As New frmFormularioEncuesta With {.OpenIdentifier = objForm.Identifier}
                  frm.Show()
                  Dim cmb = Ctl(Of ComboBoxFDII)(frm, "cmbIdioma")
                  Dim dtList = CType(cmb.DataSource, DataTable)
                  ' The last row of the combo's list is "<NULL>", which F8 selects later.
                  Assert.Equal("<NULL>", dtList.Rows(dtList.Rows.Count - 1)!Idioma)
                  Assert.Equal(objIdioma.Idioma, cmb.Text)
                  ' F9 opens the languages form as a dialog, answered by the second action: it
                  ' checks that the shown language is open, creates a new one, saves it and exits.
                  ' Control then returns here.
                  Key(cmb, Keys.F9)
                  Assert.Equal(strNew, cmb.Text)
                  Assert.Equal(strNew, CType(cmb.Value, cIdioma).Idioma)
                  Assert.Equal(strNew, frm.Formulario.IdiomaTexto.Idioma)
                  ' The new edit language is added alongside the original, so the form now has two
                  ' languages.
                  Assert.Equal(2, frm.Formulario.Idiomas.Count)
                  ' Reading the list again must keep the selection on the new language.
                  cmb.LoadData(cIdioma.FindSqlCommand, "Idioma", True)
                  Assert.Equal(strNew, cmb.Text)
                  Key(cmb, Keys.F8)
                  Assert.Null(cmb.Value)
                  Assert.Equal("<NULL>", cmb.Text)

                  Dim dtpInicio = Ctl(Of DateTimePickerFDII)(frm, "dtpFInicio")
                  Dim dtpFin = Ctl(Of DateTimePickerFDII)(frm, "dtpFFin")
                  Assert.Equal(New Date(2024, 5, 6), dtpInicio.Value)
                  Assert.True(dtpFin.IsNull)
                  ' A null date shows as a custom format of a single space, so the control
                  ' displays nothing.
                  Assert.Equal(" ", dtpFin.CustomFormat)
                  Assert.True(dtpInicio.Focus())
                  Key(dtpInicio, Keys.Delete)
                  Assert.Equal(" ", dtpInicio.CustomFormat)
                  ' Enter moves the focus to dtpFFin, and that move validates the emptied
                  ' dtpFInicio. The record then stores Date.MinValue for the missing date.
                  Key(dtpInicio, Keys.Enter)
                  Assert.Same(dtpFin, frm.ActiveControl)
                  Assert.Equal(Date.MinValue, frm.Formulario.FInicio)
                  Key(dtpFin, Keys.PageUp)
                  Assert.Same(dtpInicio, frm.ActiveControl)
                  ' The changed language and date are pending, so Close asks to save and is
                  ' answered No.
                  frm.Close()
              End Sub,
              Sub(frmI)
                  Assert.Equal(objIdioma.Identifier, CType(frmI, frmIdioma).Idioma.Identifier)
                  Click(frmI, "tobEditData", 2)
                  Type(Ctl(Of Control)(frmI, "txtIdioma"), strNew)
                  Type(Ctl(Of Control)(frmI, "txtCultura"), "xx-YY")
                  Click(frmI, "tobEditData", 6)
                  Click(frmI, "tobEditData", 0)
              End Sub,
              Reply(Messages.AskSaveChanges, DialogResult.No))
    End Sub

    ' B14: a picture box takes the image file picked in the open-file dialog, deletes it and
    ' switches its size mode from its toolbar; read-only, it refuses changes. The path variant's
    ' value is the picked file's path.
    <Fact>
    Public Sub PictureBoxesPickDeleteAndSizeTheirImage()
        Dim strPng = IO.Path.Combine(IO.Path.GetTempPath, "B14" & Tag & ".png")
        ' Call is needed because a statement cannot start with New. The 5x4 size is what the
        ' asserts later expect of the loaded image.
        Call New Bitmap(5, 4).Save(strPng, Imaging.ImageFormat.Png)
        Dim delPick As Action(Of Form) = Sub(dlg)
                                             ' The dialog is a form whose controls are reachable.
                                             ' Its file name box is the plain ComboBox with
                                             ' DropDown style, and Open accepts the typed path.
                                             dlg.Controls.OfType(Of ComboBox).First(Function(c) c.GetType Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = strPng
                                             dlg.Controls.OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
                                         End Sub
        Dim lstValues As New List(Of Object)
        RunUI(Sub()
                  Dim frm As New Form
                  Dim pic As New PictureBoxFDII, picRoot As New PictureBoxRootFDII
                  frm.Controls.AddRange({pic, picRoot})
                  frm.Show()
                  AddHandler pic.eValueChanged, Sub(s, e) lstValues.Add(e.NewValue)
                  AddHandler picRoot.eValueChanged, Sub(s, e) lstValues.Add(e.NewValue)
                  ' Button 0 opens the file dialog, answered by delPick, and loads the file as an
                  ' Image. Button 2 clears it.
                  Click(pic, "tobMenu", 0)
                  Assert.Equal(New Size(5, 4), CType(pic.Value, Image).Size)
                  Click(pic, "tobMenu", 2)
                  Assert.Null(pic.Value)
                  Dim tob = Ctl(Of ToolBar)(pic, "tobMenu")
                  ' Item 1 of the dropdown menu on button 4 switches the size mode to
                  ' StretchImage.
                  tob.Buttons(4).DropDownMenu.MenuItems(1).PerformClick()
                  Assert.Equal(PictureBoxSizeMode.StretchImage, pic.SizeMode)
                  pic.IsReadOnly = True
                  Assert.False(tob.Buttons(0).Enabled Or tob.Buttons(2).Enabled)
                  ' Read-only, the box refuses the new image: Value stays Nothing and no change
                  ' event is raised.
                  pic.Value = New Bitmap(2, 2)
                  Assert.Null(pic.Value)

                  Click(picRoot, "tobMenu", 0)
                  ' The path variant's Value is the picked path, and it loads the file into Image.
                  ' Delete sets Value to "" and clears Image.
                  Assert.Equal(strPng, picRoot.Value)
                  Assert.Equal(New Size(5, 4), picRoot.Image.Size)
                  Click(picRoot, "tobMenu", 2)
                  Assert.Equal("", picRoot.Value)
                  Assert.Null(picRoot.Image)
                  ' Assigning the path loads the image again but raises no event, as the count of
                  ' 4 below shows.
                  picRoot.Value = strPng
                  Assert.Equal(New Size(5, 4), picRoot.Image.Size)
                  frm.Close()
              End Sub, delPick, delPick)
        Assert.Equal(4, lstValues.Count)
        Assert.IsAssignableFrom(Of Image)(lstValues(0))
        ' The four events come from the two picks and two deletes: first an Image, then Nothing,
        ' the path and "".
        Assert.Equal({Nothing, strPng, ""}, lstValues.Skip(1))
        IO.File.Delete(strPng)
    End Sub
End Class
