Option Compare Text

Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Windows.Forms.Design
Imports RichTextLabelDemoVB

''' <summary>
''' Stands in for the Windows Forms designer, the host that RtfResourceNameEditor runs in: it
''' resolves the editor that RichTextLabel.RtfResourceName names, lets a person pick in its
''' drop-down list, shown in a plain window, and prints the label's RtfResourceName afterwards.
''' </summary>
Public Class DesignerHost
    Implements ITypeDescriptorContext, IWindowsFormsEditorService

    ' Usage: RtfResourceNameEditorExample.exe [RtfResourceName]
    Public Shared Sub Main(ByVal args() As String)
        ' The name is set on the label before the editor runs, so the editor receives it as the
        ' current value; an unknown name throws ArgumentException here, and Main does not catch
        ' it.
        Dim label As New RichTextLabel
        If args.Length > 0 Then label.RtfResourceName = args(0)

        ' The descriptor comes from TypeDescriptor, so the EditorAttribute read next is the one
        ' attached to the RtfResourceName property.
        Dim prop As PropertyDescriptor = TypeDescriptor.GetProperties(label)("RtfResourceName")
        Dim attr As EditorAttribute = CType(prop.Attributes(GetType(EditorAttribute)), EditorAttribute)
        ' The editor is resolved by its type name inside an assembly loaded by name; passing True
        ' makes a wrong name throw instead of returning Nothing.
        Dim editorType As Type = _
            Assembly.Load("QuabeTro.Windows.Forms.RichTextLabel.Design").GetType(attr.EditorTypeName, True)
        ' CreateInstance needs a public parameterless constructor on the editor type.
        Dim editor As UITypeEditor = CType(Activator.CreateInstance(editorType), UITypeEditor)

        ' One object serves as both the ITypeDescriptorContext and the IServiceProvider that
        ' EditValue takes.
        Dim host As New DesignerHost(label, prop)
        ' EditValue returns only after DropDownControl's modal window closes; the result goes back
        ' through the descriptor, so the label's own setter runs on the chosen name.
        prop.SetValue(label, editor.EditValue(host, host, prop.GetValue(label)))
        ' Prints "Nothing" when the editor returned Nothing, for example after "None" was picked.
        Console.WriteLine(If(label.RtfResourceName, "Nothing"))
    End Sub

    Public Sub New(ByVal instance As Object, ByVal prop As PropertyDescriptor)
        _Instance = instance
        _Property = prop
    End Sub

    Public Sub DropDownControl(ByVal control As Control) Implements IWindowsFormsEditorService.DropDownControl
        ' A new window is made for each drop-down, and _Window keeps it so CloseDropDown can reach
        ' it later.
        _Window = New Form
        _Window.Text = _Property.Name
        control.Dock = DockStyle.Fill
        _Window.Controls.Add(control)
        ' ShowDialog blocks until the window closes, which keeps the editor waiting in EditValue
        ' just as a real drop-down would.
        _Window.ShowDialog()
    End Sub

    Public Sub CloseDropDown() Implements IWindowsFormsEditorService.CloseDropDown
        ' The editor calls this from the list's own handlers while the modal loop runs, so
        ' DropDownControl must already have set _Window.
        _Window.Close()
    End Sub

    Public Function ShowDialog(ByVal dialog As Form) As DialogResult Implements IWindowsFormsEditorService.ShowDialog
        Return dialog.ShowDialog()
    End Function

    Public Function GetService(ByVal serviceType As Type) As Object Implements IServiceProvider.GetService
        ' The editor service is the only service offered; any other request gets Nothing.
        If serviceType Is GetType(IWindowsFormsEditorService) Then Return Me
        Return Nothing
    End Function

    Public ReadOnly Property Instance() As Object Implements ITypeDescriptorContext.Instance
        Get
            Return _Instance
        End Get
    End Property

    Public ReadOnly Property PropertyDescriptor() As PropertyDescriptor Implements ITypeDescriptorContext.PropertyDescriptor
        Get
            Return _Property
        End Get
    End Property

    Public ReadOnly Property Container() As IContainer Implements ITypeDescriptorContext.Container
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Returning True lets the editor go ahead with the change, and OnComponentChanged below has
    ''' nothing to record.
    ''' </summary>
    Public Function OnComponentChanging() As Boolean Implements ITypeDescriptorContext.OnComponentChanging
        Return True
    End Function

    Public Sub OnComponentChanged() Implements ITypeDescriptorContext.OnComponentChanged
    End Sub

    Private ReadOnly _Instance As Object
    Private ReadOnly _Property As PropertyDescriptor
    Private _Window As Form

End Class
