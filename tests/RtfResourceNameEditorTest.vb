Imports System.ComponentModel
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Windows.Forms.Design
Imports QuabeTro.Windows.Forms.RichTextLabel.Design
Imports Xunit

Public Class RtfResourceNameEditorTest

    ' Does the designer's part: the instance comes from this assembly, whose .rtf resources are
    ' a.rtf, B.RTF and c.Rtf (and Tiny.rtf.txt, which isn't one), and the user's action in the
    ' list is Pick.
    Private Class Host
        Implements ITypeDescriptorContext, IWindowsFormsEditorService

        ''' <summary>
        ''' Pick stands in for the user's action; it runs inside DropDownControl, where a real host
        ''' would block.
        ''' </summary>
        Public Pick As Action(Of ListBox)
        ''' <summary>
        ''' Items and Selected record the list as the editor built it; Items stays Nothing when no
        ''' drop-down is shown.
        ''' </summary>
        Public Items As String()
        Public Selected As Object
        Public Closed As Boolean
        ''' <summary>
        ''' Setting this to False makes GetService return Nothing, so the editor finds no editor
        ''' service.
        ''' </summary>
        Public HasEditorService As Boolean = True

        Public Sub DropDownControl(ByVal control As Control) Implements IWindowsFormsEditorService.DropDownControl
            Dim list As ListBox = CType(control, ListBox)
            Items = list.Items.Cast(Of String)().ToArray()
            Selected = list.SelectedItem
            If Pick IsNot Nothing Then Pick(list)
        End Sub

        Public Sub CloseDropDown() Implements IWindowsFormsEditorService.CloseDropDown
            Closed = True
        End Sub

        Public Function ShowDialog(ByVal dialog As Form) As DialogResult Implements IWindowsFormsEditorService.ShowDialog
            ' The editor is expected never to open a modal dialog, so any call fails the test.
            Throw New NotSupportedException()
        End Function

        Public Function GetService(ByVal serviceType As Type) As Object Implements IServiceProvider.GetService
            Return If(HasEditorService AndAlso serviceType Is GetType(IWindowsFormsEditorService), Me, Nothing)
        End Function

        Public ReadOnly Property Instance() As Object Implements ITypeDescriptorContext.Instance
            Get
                Return Me
            End Get
        End Property

        ''' <summary>
        ''' Both properties stay Nothing, so the editor cannot rely on a container or descriptor.
        ''' </summary>
        Public ReadOnly Property Container() As IContainer Implements ITypeDescriptorContext.Container
        Public ReadOnly Property PropertyDescriptor() As PropertyDescriptor Implements ITypeDescriptorContext.PropertyDescriptor

        Public Function OnComponentChanging() As Boolean Implements ITypeDescriptorContext.OnComponentChanging
            Return True
        End Function

        Public Sub OnComponentChanged() Implements ITypeDescriptorContext.OnComponentChanged
        End Sub
    End Class

    <Fact>
    Public Sub ListsTheRtfResourcesSortedWithTheValueSelectedAndNoneLast()
        Dim host As New Host
        ' The value is passed in lower case, yet B.RTF comes back selected, so matching ignores
        ' case.
        Call New RtfResourceNameEditor().EditValue(host, host, "richtextlabeltests.b.rtf")

        ' An ordinal sort would put B before a; this order shows a sort that ignores case, with
        ' "None" appended after the names and Tiny.rtf.txt left out.
        Assert.Equal({"RichTextLabelTests.a.rtf", "RichTextLabelTests.B.RTF", "RichTextLabelTests.c.Rtf", "None"}, host.Items)
        Assert.Equal("RichTextLabelTests.B.RTF", host.Selected)
    End Sub

    ''' <summary>
    ''' Index 3 is "None", which yields Nothing; with "none" nothing is picked and the list is never
    ''' closed, so the value passed in comes back.
    ''' </summary>
    <Theory>
    <InlineData("click", 0, "RichTextLabelTests.a.rtf")>
    <InlineData("enter", 2, "RichTextLabelTests.c.Rtf")>
    <InlineData("enter", 3, Nothing)>
    <InlineData("none", -1, "RichTextLabelTests.B.RTF")>
    Public Sub ReturnsThePickNothingForNoneOrTheValuePassedIn(ByVal action As String, ByVal index As Integer, ByVal expected As String)
        Dim host As New Host
        host.Pick = Sub(list)
                        list.SelectedIndex = index
                        If action = "click" Then
                            ' OnClick is protected, so it is called through reflection to raise
                            ' Click without a real mouse.
                            GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(list, {EventArgs.Empty})
                        ElseIf action = "enter" Then
                            ' A key message carrying Keys.Enter goes through PreProcessMessage,
                            ' the path a key press takes before it reaches the list's other
                            ' handlers.
                            list.PreProcessMessage(Message.Create(IntPtr.Zero, &H100, New IntPtr(Keys.Enter), IntPtr.Zero))
                        End If
                    End Sub

        Assert.Equal(expected, New RtfResourceNameEditor().EditValue(host, host, "RichTextLabelTests.B.RTF"))
        ' CloseDropDown must be called exactly when a click or Enter picked an item.
        Assert.Equal(action <> "none", host.Closed)
    End Sub

    <Fact>
    Public Sub WithoutContextOrEditorServiceReturnsTheValuePassedIn()
        Dim editor As New RtfResourceNameEditor
        ' With no context or provider, the editor returns the value it was given.
        Assert.Equal("x", editor.EditValue(Nothing, Nothing, "x"))
        Dim host As New Host With {.HasEditorService = False}
        Assert.Equal("x", editor.EditValue(host, host, "x"))
        ' Items is still Nothing, showing that no list was dropped down once the editor service
        ' was missing.
        Assert.Null(host.Items)
    End Sub

End Class
