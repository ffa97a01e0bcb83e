' A user control that shows rich text loaded from an RTF resource embedded in its own assembly,
' then fills placeholder tokens such as [Product] or [Title] with that assembly's attribute
' values. Setting RtfResourceName drives the whole path: the resource stream is loaded into
' RichTextBox1, then DoRtfSubstitutions checks each token in the shared AttrMap and
' DoSingleRtfSubstitution reads the matching attribute by reflection. Links clicked in the text
' are handed to the shell.
Option Compare Text

Imports System
Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Collections
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Design

Public Class RichTextLabel

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region "Public Properties"

    <Category("Appearance")> _
    Public Property BorderStyle() As BorderStyle
        Get
            Return Me.RichTextBox1.BorderStyle
        End Get
        Set(ByVal Value As BorderStyle)
            Me.RichTextBox1.BorderStyle = Value
        End Set
    End Property

    ''' <summary>
    ''' Nothing clears the text; any other name must resolve to a manifest resource, or
    ''' ArgumentException is thrown before the stored name or text changes.
    ''' </summary>
    <Editor("QuabeTro.Windows.Forms.RichTextLabel.Design.RtfResourceNameEditor", "System.Drawing.Design.UITypeEditor")> _
    Public Property RtfResourceName() As String
        Get
            Return m_RtfResourceName
        End Get
        Set(ByVal Value As String)
            Dim assm As Assembly

            If Value Is Nothing Then
                Me.RichTextBox1.Rtf = ""
                m_RtfResourceName = Nothing
            Else
                ' The assembly of the runtime type is used, so a subclass defined elsewhere reads
                ' resources and attributes from its own assembly.
                assm = Me.GetType.Assembly
                Dim rtfStream As Stream = assm.GetManifestResourceStream(Value)

                If rtfStream Is Nothing Then
                    Throw New ArgumentException("RTF resource '" & Value & "' doesn't exist.")
                End If

                m_RtfResourceName = Value

                Me.RichTextBox1.LoadFile(rtfStream, RichTextBoxStreamType.RichText)
                rtfStream.Close()

                ' Substitution must follow LoadFile, because it edits the Rtf text that was just
                ' loaded.
                Me.DoRtfSubstitutions(assm)
            End If
        End Set
    End Property

#End Region

#Region "Private Stuff"


    ''' <summary>
    ''' Pairs an assembly attribute type with the public instance property whose value replaces a
    ''' token.
    ''' </summary>
    Private Class AttrMapEntry
        Public AttrType As Type
        Public AttrProp As PropertyInfo

        Public Sub New(ByVal attrType As Type, ByVal propName As String)
            Debug.Assert(attrType IsNot Nothing)
            Debug.Assert(propName IsNot Nothing)

            Me.AttrType = attrType
            Me.AttrProp = attrType.GetProperty(propName, BindingFlags.Public Or BindingFlags.Instance)
            Debug.Assert(Me.AttrProp IsNot Nothing)
        End Sub
    End Class

    Private m_RtfResourceName As String

    ''' <summary>
    ''' A failed launch is traced and shown in a message box rather than propagated to the caller.
    ''' </summary>
    Private Sub RichTextBox1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles RichTextBox1.LinkClicked
        Try
            Dim psi As ProcessStartInfo

            psi = New ProcessStartInfo(e.LinkText)
            psi.UseShellExecute = True

            Process.Start(psi)
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ' Do the RTF substitutions on Me.RichTextBox1.Rtf
    Private Sub DoRtfSubstitutions(ByVal assm As Assembly)
        Try
            For Each de As DictionaryEntry In AttrMap
                ' Skips the reflection lookup when the token does not appear anywhere in the
                ' current RTF.
                If Me.RichTextBox1.Rtf.IndexOf(CStr(de.Key)) >= 0 Then
                    DoSingleRtfSubstitution(assm, CStr(de.Key), de)
                End If
            Next
        Catch ex As Exception
            ' An exception here ends the remaining substitutions, leaving the tokens not yet
            ' handled in the text.
            Trace.Write(ex.ToString)
        End Try
    End Sub

    Private Sub DoSingleRtfSubstitution(ByVal assm As Assembly, _
          ByVal substitutionString As String, ByVal e As DictionaryEntry)

        Dim attrArray() As Object
        Dim value As String

        ' If the assembly lacks the attribute, the token stays in the text unchanged.
        attrArray = assm.GetCustomAttributes(DirectCast(e.Value, AttrMapEntry).AttrType, True)

        If attrArray IsNot Nothing AndAlso attrArray.Length > 0 Then
            value = CStr(DirectCast(e.Value, AttrMapEntry).AttrProp.GetValue(attrArray(0), Nothing))
            ' Replace swaps every occurrence, so each "[Title]" becomes the title string, and the
            ' control re-parses the whole RTF.
            Me.RichTextBox1.Rtf = Me.RichTextBox1.Rtf.Replace(substitutionString, value)
        End If
    End Sub   ' DoSingleRtfSubstitution 

    Private Shared _AttrMap As Hashtable
    ''' <summary>
    ''' Built on first access and shared by all instances; its keys are the literal tokens searched
    ''' for in the RTF.
    ''' </summary>
    Private Shared ReadOnly Property AttrMap() As Hashtable
        Get
            If _AttrMap Is Nothing Then
                _AttrMap = New Hashtable
                _AttrMap.Add("[Product]", New AttrMapEntry(GetType(AssemblyProductAttribute), "Product"))
                _AttrMap.Add("[Title]", New AttrMapEntry(GetType(AssemblyTitleAttribute), "Title"))
                _AttrMap.Add("[Copyright]", New AttrMapEntry(GetType(AssemblyCopyrightAttribute), "Copyright"))
                _AttrMap.Add("[Company]", New AttrMapEntry(GetType(AssemblyCompanyAttribute), "Company"))
            End If
            Return _AttrMap
        End Get
    End Property

#End Region


End Class
