Imports System.Xml.Linq

Namespace Global.LanguageManager

    ''' <summary>
    ''' Reads a language file: the message strings by key, and the Text and Tag of each form's
    ''' named controls.
    ''' </summary>
    ''' <remarks>
    ''' The file is plain XML: a "strings" element holding one "string" element per key, and one
    ''' "form" element per form, holding a "control" element with "name", "text" and "tag" for each
    ''' control. A missing or unreadable file throws from the constructor.
    ''' </remarks>
    Public Class LReader
        Private m_Root As XElement
        Private m_Strings As Dictionary(Of String, String)

        Public Sub New(ByVal FileName As String)
            m_Root = XDocument.Load(FileName).Root
            m_Strings = New Dictionary(Of String, String)
            For Each StringNode As XElement In m_Root.Element("strings").Elements("string")
                m_Strings(StringNode.@key) = StringNode.Value
            Next
        End Sub

        Public ReadOnly Property Strings() As Dictionary(Of String, String)
            Get
                Return m_Strings
            End Get
        End Property

        ''' <summary>
        ''' Sets the Text and Tag of the form's controls named in the file. A control that the file
        ''' leaves out, or an attribute that it leaves out, keeps its value; so does the form's own
        ''' caption.
        ''' </summary>
        Public Sub LoadFormControls(ByVal Frm As Form)
            For Each FormNode As XElement In m_Root.Elements("form")
                If FormNode.@name <> Frm.Name Then Continue For
                For Each ControlNode As XElement In FormNode.Elements("control")
                    For Each Ctrl As Control In Frm.Controls.Find(ControlNode.@name, True)
                        If ControlNode.@text IsNot Nothing Then Ctrl.Text = ControlNode.@text
                        If ControlNode.@tag IsNot Nothing Then Ctrl.Tag = ControlNode.@tag
                    Next
                Next
            Next
        End Sub
    End Class
End Namespace
