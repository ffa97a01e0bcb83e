Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports RichTextLabelDemoVB
Imports Xunit

Public Class MainFormTest

    <Fact>
    Public Sub StartShowsText2WithEveryPlaceholderFilled()
        Dim demo As Assembly = GetType(MainForm).Assembly
        Dim expected As String
        ' The resource is loaded through a RichTextBox so expected holds its plain text without
        ' RTF markup, the same form the label's child control exposes.
        Using source As New RichTextBox, rtf As Stream = demo.GetManifestResourceStream("RichTextLabelDemoVB.Text2.rtf")
            source.LoadFile(rtf, RichTextBoxStreamType.RichText)
            expected = source.Text
        End Using
        For Each placeholder As KeyValuePair(Of String, String) In New Dictionary(Of String, String) From {
                {"[Product]", demo.GetCustomAttribute(Of AssemblyProductAttribute)().Product},
                {"[Title]", demo.GetCustomAttribute(Of AssemblyTitleAttribute)().Title},
                {"[Copyright]", demo.GetCustomAttribute(Of AssemblyCopyrightAttribute)().Copyright},
                {"[Company]", demo.GetCustomAttribute(Of AssemblyCompanyAttribute)().Company}}
            ' Contains comes first so that a missing placeholder fails the test instead of passing
            ' through a Replace that changes nothing.
            Assert.Contains(placeholder.Key, expected)
            expected = expected.Replace(placeholder.Key, placeholder.Value)
        Next

        Using form As New MainForm
            ' Single fails unless exactly one RichTextLabel is on the form, and Controls(0) is the
            ' label's child whose Text holds the rendered text.
            Dim shown As String = form.Controls.OfType(Of RichTextLabel)().Single().Controls(0).Text
            ' Mono's RichTextBox adds a line break at the end each time its Rtf is set.
            Assert.Equal(expected.TrimEnd(), shown.TrimEnd())
            ' This catches any placeholder left unfilled, so the resource's text may hold no other
            ' "[".
            Assert.DoesNotContain("[", shown)
        End Using
    End Sub

    <Fact>
    Public Sub OKButtonIsAcceptAndCancelButtonAndClosesTheForm()
        Using form As New MainForm
            ' PerformClick does nothing on a button that cannot be selected, which includes one on
            ' a form that was never shown.
            form.Show()
            Assert.Same(form.AcceptButton, form.CancelButton)
            form.AcceptButton.PerformClick()
            ' Closing a modeless form that was shown disposes it, so IsDisposed shows the click
            ' closed the form.
            Assert.True(form.IsDisposed)
        End Using
    End Sub

End Class
