Imports System.Windows.Forms
Imports RichTextLabelDemoVB
Imports Xunit

' Windows Forms under Mono is not meant to be driven from several threads at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class RichTextLabelTest

    <Fact>
    Public Sub UnknownResourceNameThrowsAndKeepsTheNameAndText()
        Using label As New RichTextLabel
            ' A valid name is set first so there is text to compare after the failing set.
            label.RtfResourceName = "RichTextLabelDemoVB.Text2.rtf"
            Dim shown As String = label.Controls(0).Text

            ' The setter throws for an unknown name before it changes anything, which the two
            ' asserts below check.
            Assert.Throws(Of ArgumentException)(Sub() label.RtfResourceName = "RichTextLabelDemoVB.Missing.rtf")
            Assert.Equal("RichTextLabelDemoVB.Text2.rtf", label.RtfResourceName)
            Assert.Equal(shown, label.Controls(0).Text)
        End Using
    End Sub

    <Fact>
    Public Sub NothingClearsTheTextAndTheName()
        Using label As New RichTextLabel
            label.RtfResourceName = "RichTextLabelDemoVB.Text2.rtf"
            ' Setting Nothing empties both the name and the child's text, and the child's text
            ' becomes "" rather than Nothing.
            label.RtfResourceName = Nothing
            Assert.Null(label.RtfResourceName)
            Assert.Equal("", label.Controls(0).Text)
        End Using
    End Sub

End Class
