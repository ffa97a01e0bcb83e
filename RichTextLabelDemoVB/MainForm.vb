Option Compare Text

Imports System.ComponentModel
Imports System.Windows.Forms

Public Class MainForm

    Public Shared Sub Main()
        ' Runs the default MainForm instance; the program ends when that window closes.
        Application.Run(My.Forms.MainForm)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
