' Shows one image in a picture box, with a toolbar to pick a file or delete the picture and a menu
' of size modes, and reports each change through eValueChanged. The toolbar's search and delete
' actions and the base Value setter all go through SetImageClass. SetImageClass stores the image
' via SetInternalImage, which keeps it in p_imgImage and pushes it to pctImage, and then raises
' the event. PictureBoxRootFDII overrides Value and SetImageClass so that Value is a file path,
' loading the file itself and disposing each image it replaces. IsReadOnly gates the base setter,
' the toolbar buttons and Clear.
Option Strict On

Imports System.IO
Imports System.ComponentModel

Namespace BradeRen.FormFD
<System.ComponentModel.DefaultEvent("eValueChanged")> _
Public Class PictureBoxFDII
    Inherits System.Windows.Forms.UserControl
    Implements iKeyDown

    'Evento que salta cada vez que cambia el valor.
    Public Event eValueChanged As dValueChanged

    'Indica si el control es de solo lectura (Indica que no se vean los botones de la toolbar):
    Dim p_boolIsReadOnly As Boolean
    ''' <summary>
    ''' Mirrors tobMenu.Visible; HeightControl reads the toolbar itself, not this field.
    ''' </summary>
    Dim p_boolToolBarVisible As Boolean

    ''' <summary>
    ''' The image last passed to SetInternalImage; Image returns it and PaintImage copies it to
    ''' pctImage.
    ''' </summary>
    Dim p_imgImage As Image

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Inicializamos el control como no solo lectura:
        Me.ToolBarVisible = True
        ' Going through the setters rather than the fields also enables both toolbar buttons, sets
        ' TabStop and, when Config is loaded, applies the editing colour.
        Me.IsReadOnly = False

    End Sub

    <Category("BELLERIA")> _
    Public Property IsReadOnly() As Boolean
        Get
            Return p_boolIsReadOnly
        End Get
        Set(ByVal Value As Boolean)
            p_boolIsReadOnly = Value

            ' A read-only control is skipped when tabbing, and its Search and Delete buttons are
            ' disabled.
            Me.TabStop = Not Value

            Me.tobBSDelete.Enabled = Not Value
            Me.tobBSearch.Enabled = Not Value

            ' Colours come from the shared configuration; while Config is Nothing the back colour
            ' is left as it was.
            If brasaRio.Config.Common.Config IsNot Nothing Then
                If Value Then
                    Me.BackColor = brasaRio.Config.Common.Config.ConfigControls.ColorReadOnly
                Else
                    Me.BackColor = brasaRio.Config.Common.Config.ConfigControls.ColorControlEditing
                End If
            End If
        End Set
    End Property

    <Category("BELLERIA"), Browsable(False)> _
    Public Overridable Property Value() As Object
        Get
            Return Me.Image
        End Get
        Set(ByVal Value As Object)

            ' Every assignment through Value is ignored while read-only.
            If Me.IsReadOnly Then Exit Property

            ' Values that are neither an Image nor Nothing are silently ignored; Nothing reaches
            ' SetImageClass and clears the picture.
            If TypeOf Value Is Image Or Value Is Nothing Then

                Dim blnSetImage As Boolean
                blnSetImage = SetImageClass(CType(Value, Image), Nothing)
                If blnSetImage Then SetInternalImage(CType(Value, Image))

            End If
        End Set
    End Property

    Private Sub TextBoxFD_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Key handling is shared with TextBoxFDII through FuncionesCTL.KeyDown.
        FuncionesCTL.KeyDown(Me, e)
    End Sub

#Region " Toolbar "
    <Category("BELLERIA")> _
    Public Property ToolBarVisible() As Boolean
        Get
            Return Me.p_boolToolBarVisible
        End Get
        Set(ByVal Value As Boolean)
            Me.p_boolToolBarVisible = Value
            ' Hiding the toolbar changes HeightControl, but pctImage is resized only when SizeMode
            ' is set.
            Me.tobMenu.Visible = Value
        End Set
    End Property

    Private Sub tobMenu_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tobMenu.ButtonClick

        ' Each test compares against one specific button, so a click on any other toolbar button
        ' does nothing.
        If e.Button Is Me.tobBSearch Then Me.SearchImage()
        If e.Button Is Me.tobBSDelete Then Me.DeleteImage()

    End Sub

    Private Sub SearchImage()
        Try
            Dim dlg As OpenFileDialog
            dlg = Me.dlgAbrir

            dlg.AddExtension = True
            ' One filter entry per format; FilterIndex is 1-based, so the 1 below selects the JPEG
            ' entry.
            dlg.Filter = "Files JPEG y JPG " & _
                            "(*.jpeg, *.jpg)|*.jpeg;*.jpg|" & _
                            "Files bmp (*.bmp)|*.bmp|" & _
                            "Files GIF (*.gif)|*.gif|" & _
                            "Files PNG (*.png)|*.png|" & _
                            "Files TIFF (*.tiff)|*.tiff"

            dlg.FilterIndex = 1 'por defecto JPG
            ' Cancelling the dialog leaves the current image unchanged.
            If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub

            If Not dlg.FileName = "" Then
                LoadImage(dlg.FileName)
            End If

        Catch ex As Exception
            brasaRio.Utils.cUtils.ThrowMessageError(True, Nothing, ex, "SearchImage")
        End Try
    End Sub

    Private Sub DeleteImage()
        ' PictureBoxRootFDII treats the empty path as a delete; the base SetImageClass clears
        ' because the image passed is Nothing.
        Me.SetImageClass(Nothing, "")
    End Sub

    Private Sub mniSizeModeNomal_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mniSizeModeNomal.Click
        Me.SizeMode = PictureBoxSizeMode.Normal
    End Sub

    Private Sub mniSizeModeStretch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mniSizeModeStretch.Click
        Me.SizeMode = PictureBoxSizeMode.StretchImage
    End Sub

    Private Sub mniSizeModeAuto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mniSizeModeAuto.Click
        Me.SizeMode = PictureBoxSizeMode.AutoSize
    End Sub

    Private Sub mniSizeModeCenter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mniSizeModeCenter.Click
        Me.SizeMode = PictureBoxSizeMode.CenterImage
    End Sub

    <Category("BELLERIA")> _
    Public Property SizeMode() As PictureBoxSizeMode
        Get
            Return Me.pctImage.SizeMode
        End Get
        Set(ByVal Value As PictureBoxSizeMode)
            Me.pctImage.SizeMode = Value

            'Desmarcamos todos los menus:
            Me.mniSizeModeNomal.Checked = False
            Me.mniSizeModeStretch.Checked = False
            Me.mniSizeModeAuto.Checked = False
            Me.mniSizeModeCenter.Checked = False

            ' Runs on every assignment, including one that repeats the current mode.
            RedimPictureImage() 'Redimencionamos la picture Box a la nueva dimencion.

            'Marcamos el modo de tamaño:
            Select Case Value
                Case PictureBoxSizeMode.Normal : Me.mniSizeModeNomal.Checked = True
                Case PictureBoxSizeMode.StretchImage : Me.mniSizeModeStretch.Checked = True
                Case PictureBoxSizeMode.AutoSize : Me.mniSizeModeAuto.Checked = True
                Case PictureBoxSizeMode.CenterImage : Me.mniSizeModeCenter.Checked = True
            End Select
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Height left for the picture: with Height 200 and a visible 25-pixel toolbar this returns
    ''' 175; with the toolbar hidden, 200.
    ''' </summary>
    <Browsable(False)> _
    Private ReadOnly Property HeightControl() As Integer
        Get
            If Me.tobMenu.Visible Then
                Return Me.Height - Me.tobMenu.Height
            Else
                Return Me.Height
            End If
        End Get
    End Property

#Region " Implementación de la imagen. "

    <Category("BELLERIA"), Browsable(False)> _
    Public ReadOnly Property Image() As Image
        Get
            Return p_imgImage
        End Get
    End Property

    ''' <summary>
    ''' Stores and shows the image without raising eValueChanged; PictureBoxRootFDII uses it when
    ''' Value is assigned, so there only the toolbar actions raise the event.
    ''' </summary>
    Friend Sub SetInternalImage(ByRef Value As Image)
        Me.p_imgImage = Value

        Me.PaintImage()
    End Sub

#End Region

#Region " Metodos sobre la imagen. "

    Private Sub RedimPictureImage()
        Me.pctImage.Dock = DockStyle.Fill
        ' Height excludes a visible toolbar through HeightControl; width is the full control
        ' width.
        Me.pctImage.Height = Me.HeightControl
        Me.pctImage.Width = Me.Width
    End Sub

    Private Sub PaintImage()
        Me.pctImage.Image = Me.Image
    End Sub

    Private Sub LoadImage(ByVal strRuta As String)
        Try
            ' Image.FromFile keeps the file open while the returned image lives;
            ' PictureBoxRootFDII disposes replaced images, which also releases their files.
            Me.SetImageClass(System.Drawing.Image.FromFile(strRuta), strRuta)
        Catch ex As Exception
            ' An unreadable or non-image file is passed to ThrowError, and SetImageClass is never
            ' reached, so the current picture stays.
            brasaRio.Utils.cUtils.ThrowError(Nothing, "LoadImage", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the image and raises eValueChanged with the Image itself, ignoring strRuta;
    ''' PictureBoxRootFDII overrides it to work with the path.
    ''' </summary>
    Friend Overridable Function SetImageClass(ByRef imgImagen As Image, ByVal strRuta As String) As Boolean

        Me.SetInternalImage(imgImagen)
        Me.RaiseEventValueChanged(imgImagen)

    End Function

    Friend Sub RaiseEventValueChanged(ByVal Value As Object)
        ' Subscribers get an Image from this class and a path string from PictureBoxRootFDII, so
        ' the value's type depends on the control.
        RaiseEvent eValueChanged(Me, New EventArgsValueChanged(Value))
    End Sub
#End Region

    ''' <summary>
    ''' Shadows rather than overrides, so the colour goes to pctImage only when the reference is
    ''' typed as this class.
    ''' </summary>
    Public Shadows Property BackColor() As Color
        Get
            Return Me.pctImage.BackColor
        End Get
        Set(ByVal Value As Color)
            Me.pctImage.BackColor = Value
        End Set
    End Property

#Region " iKeyDown.Allow Navigation "

    ''' <summary>
    ''' Get returns False, the default for a Boolean property with no Return, and Set discards the
    ''' value.
    ''' </summary>
    Private Property AllowNavigation() As Boolean Implements iKeyDown.AllowNavigation
        Get

        End Get
        Set(ByVal Value As Boolean)


        End Set
    End Property

#End Region

    ''' <summary>
    ''' Goes through Value, so in PictureBoxRootFDII it becomes a path of Nothing, which File.Exists
    ''' rejects, leaving no image.
    ''' </summary>
    Private Sub Clear() Implements iKeyDown.Clear

        If Not Me.IsReadOnly Then
            Me.Value = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Does nothing for this control.
    ''' </summary>
    Private Sub NavigateEditForm() Implements iKeyDown.NavigateEditForm

    End Sub

End Class

''' <summary>
''' Variant whose Value is an image file path rather than an Image; the path, not the image, is
''' stored and reported.
''' </summary>
Public Class PictureBoxRootFDII
    Inherits PictureBoxFDII

    ''' <summary>
    ''' Path last given to Value, even if that file was missing, or the path set by SetImageClass,
    ''' which is "" after a delete.
    ''' </summary>
    Dim p_strRootImage As String

    Public Overrides Property Value() As Object
        Get
            Return Me.p_strRootImage
        End Get
        Set(ByVal Value As Object)
            ' Stored before loading, so Value returns the assigned path even when the file is
            ' missing or unreadable and no image is shown.
            Me.p_strRootImage = CStr(Value)

            SetImage(CStr(Value))

        End Set
    End Property

    Private Sub SetImage(ByVal strRootImag As String)
        ' The images shown here are loaded by this control, so the one replaced is released.
        Dim imgOld As Image = Me.Image

        ' A missing or unreadable file ends with no image instead of an error.
        Try

            If File.Exists(strRootImag) Then

                Me.SetInternalImage(System.Drawing.Image.FromFile(strRootImag))

            Else

                Me.SetInternalImage(Nothing)

            End If

        Catch ex As Exception

            Me.SetInternalImage(Nothing)

        End Try
        ' Disposed only after pctImage has been given the replacement, so it no longer refers to
        ' the released image.
        If Not imgOld Is Nothing Then imgOld.Dispose()

    End Sub

    Friend Overrides Function SetImageClass(ByRef imgImagen As Image, ByVal strRuta As String) As Boolean
        Try
            Dim imgOld As Image = Me.Image

            ' An empty path clears the picture; Delete passes one. Otherwise imgImagen is the
            ' image LoadImage has just read from strRuta.
            If strRuta = "" Then

                Me.SetInternalImage(Nothing)

            Else

                Me.SetInternalImage(imgImagen)

            End If
            ' Disposal follows the swap for the same reason as in SetImage.
            If Not imgOld Is Nothing Then imgOld.Dispose()

            ' Reached only if the swap succeeded; on an exception neither the stored path nor the
            ' event changes, and listeners get "" for a delete.
            Me.p_strRootImage = strRuta
            Me.RaiseEventValueChanged(strRuta)

        Catch ex As Exception
            brasaRio.Utils.cUtils.ThrowMessageError(True, Nothing, ex, "Set Image")
        End Try

    End Function

End Class
End Namespace
