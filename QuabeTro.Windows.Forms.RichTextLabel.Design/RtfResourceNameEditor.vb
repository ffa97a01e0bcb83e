' A design-time drop-down editor that lets the user pick an embedded RTF resource name from the
' assembly that defines the component being edited. EditValue collects manifest resource names
' ending in ".rtf" and sorts them. It fills a list box with them plus a trailing "None" entry,
' then blocks in DropDownControl until a click or Enter closes the drop-down. The selection
' handler writes the choice into the shared _Value field, which EditValue returns afterwards.
Option Compare Text

Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports System.Windows.Forms.Design
Imports System.Collections
Imports System
Imports System.Diagnostics
Imports System.Reflection

Public Class RtfResourceNameEditor
    Inherits UITypeEditor

    Public Overrides Function GetEditStyle(context As ITypeDescriptorContext) As UITypeEditorEditStyle
        Return UITypeEditorEditStyle.DropDown
    End Function

    Public Overrides Function EditValue( _
            context As ITypeDescriptorContext, _
            provider As IServiceProvider, _
            value As Object _
        ) As Object
        ' Without a context there is no component instance to take the assembly from, so the value
        ' passes through unchanged.
        If context Is Nothing Then Return value

        _EditorService = CType( _
                            context.GetService(GetType(IWindowsFormsEditorService)), _
                            IWindowsFormsEditorService)
        If _EditorService Is Nothing Then Return value

        ' _Value starts as the current value, so dismissing the drop-down without a choice returns
        ' it unchanged.
        _Value = CType(value, String)

        Dim rtfResources As ArrayList = GetRtfResourceNames(context.Instance.GetType().Assembly)
        rtfResources.Sort(New CaseInsensitiveComparer)

        ' Create and populate the list box
        Dim list As New EnterKeyListBox
        For Each name As String In rtfResources
            list.Items.Add(name)
            ' The case-insensitive match preselects the current name, so a current value of
            ' "A.Doc.RTF" selects "a.doc.rtf".
            If (String.Compare(name, _Value, True) = 0) Then
                list.SelectedIndex = list.Items.Count - 1
            End If
        Next
        ' "None" is added after the sorted names, and its index is kept so ProcessSelectedListItem
        ' can tell it apart from a resource name.
        _NoneItemIndex = list.Items.Add("None")

        ' Handle mouse and arrow keys
        AddHandler list.Click, AddressOf OnClickInList

        ' Handle ENTER key
        AddHandler list.EnterPressed, AddressOf OnEnterPressedInList

        ' Let Windows Forms handle the rest
        _EditorService.DropDownControl(list)

        Return _Value
    End Function

    Private Sub OnClickInList(sender As Object, e As EventArgs)
        ProcessSelectedListItem(CType(sender, ListBox))
    End Sub

    Private Sub OnEnterPressedInList(sender As Object, e As EventArgs)
        ProcessSelectedListItem(CType(sender, ListBox))
    End Sub

    Private Sub ProcessSelectedListItem(list As ListBox)
        ' Choosing "None" clears the value to Nothing. An index of -1 leaves _Value as it was, but
        ' the drop-down still closes.
        If (list.SelectedIndex = _NoneItemIndex) Then
            _Value = Nothing

        ElseIf (list.SelectedIndex >= 0) Then
            _Value = CType(list.SelectedItem, String)
        End If

        _EditorService.CloseDropDown()
    End Sub

    Private Function GetRtfResourceNames(assm As Assembly) As ArrayList
        Dim res As New ArrayList
        For Each name As String In assm.GetManifestResourceNames
            If (IsResourceRtfResource(name)) Then
                res.Add(name)
            End If
        Next
        Return res
    End Function

    Private Function IsResourceRtfResource(resourceName As String) As Boolean
        Debug.Assert(Not resourceName Is Nothing)

        ' The extension is the text from the last dot, so "App.Help.RTF" yields ".rtf" after
        ' lowering. A name with no dot is rejected.
        Dim extensionIndex As Integer = resourceName.LastIndexOf("."c)
        If (extensionIndex < 0) Then Return False

        Dim extension As String = resourceName.Substring(extensionIndex).ToLower()
        Return (String.Compare(extension, ".rtf") = 0)
    End Function

    Private _EditorService As IWindowsFormsEditorService
    Private _Value As String
    Private _NoneItemIndex As Integer

    Private Class EnterKeyListBox
        Inherits ListBox

        Public Event EnterPressed As EventHandler

        ''' <summary>
        ''' Enter is intercepted here to raise EnterPressed, and returning True marks the key as
        ''' handled.
        ''' </summary>
        Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
            Try
                If (keyData = Keys.Enter) Then
                    RaiseEvent EnterPressed(Me, EventArgs.Empty)

                    Return True
                Else
                    Return MyBase.ProcessDialogKey(keyData)
                End If

            Catch ex As Exception
                ' After logging, the function falls through and returns the default False.
                Trace.WriteLine(ex.ToString())

            End Try
        End Function

    End Class

End Class
