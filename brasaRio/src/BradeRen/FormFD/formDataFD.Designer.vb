Option Explicit On

Namespace BradeRen.FormFD
    Partial Public Class formDataFD
        Inherits System.Windows.Forms.Form

        'Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer
        Friend WithEvents errpControlFD As System.Windows.Forms.ErrorProvider

        'Form overrides dispose to clean up the component list.
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.  
        'Do not modify it using the code editor.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Me.errpControlFD = New System.Windows.Forms.ErrorProvider
            Me.errpControlFD.ContainerControl = Me
            Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
            Me.ClientSize = New System.Drawing.Size(292, 273)
            Me.Name = "formDataFD"
            Me.Text = "formDataFD"

        End Sub

    End Class
End Namespace
