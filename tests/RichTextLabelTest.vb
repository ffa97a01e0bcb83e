Imports System.Windows.Forms
Imports RichTextLabelDemoVB
Imports Xunit

' Windows Forms under Mono is not meant to be driven from several threads at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class RichTextLabelTest

    <Fact>
    Public Sub UnknownResourceNameThrowsAndKeepsTheName()
        Using label As New RichTextLabel
            label.RtfResourceName = Nothing
            Assert.Throws(Of ArgumentException)(Sub() label.RtfResourceName = "RichTextLabelDemoVB.Missing.rtf")
            Assert.Null(label.RtfResourceName)
        End Using
    End Sub

End Class
