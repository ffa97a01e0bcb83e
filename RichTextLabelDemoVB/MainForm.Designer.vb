Option Compare Text

Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms

Partial Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ' Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ' Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Required method for Designer support -- do not modify
    ' the contents of this method with the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.RichTextLabel1 = New RichTextLabel
        Me.OKButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'RichTextLabel1
        '
        Me.RichTextLabel1.Location = New System.Drawing.Point(8, 8)
        Me.RichTextLabel1.Name = "RichTextLabel1"
        Me.RichTextLabel1.RtfResourceName = "RichTextLabelDemoVB.Text2.rtf"
        Me.RichTextLabel1.Size = New System.Drawing.Size(300, 150)
        Me.RichTextLabel1.TabIndex = 1
        '
        'OKButton
        '
        Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKButton.Location = New System.Drawing.Point(120, 168)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 23)
        Me.OKButton.TabIndex = 0
        Me.OKButton.Text = "OK"
        '
        'MainForm
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.OKButton
        Me.ClientSize = New System.Drawing.Size(314, 207)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.RichTextLabel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "MainForm"
        Me.Text = "RichTextLabel Control Demo (VB)"
        Me.ResumeLayout(False)

    End Sub

#End Region

    Private WithEvents OKButton As Button
    Private WithEvents RichTextLabel1 As RichTextLabel

End Class
