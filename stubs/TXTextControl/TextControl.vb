' Stand-in for TX Text Control (a commercial rich-text editor control): the types the connector and its
' text-module component name, on the plain Windows Forms rich-text box.
Imports System.Windows.Forms

''' <summary>The text editor: a rich-text box.</summary>
Public Class TextControl
    Inherits RichTextBox
End Class

''' <summary>The formatting bar above the editor: a tool strip.</summary>
Public Class ButtonBar
    Inherits ToolStrip

    Public Sub New()
        MyBase.New()
    End Sub
End Class

''' <summary>The format a text is handed over in.</summary>
Public Enum StringStreamType
    PlainText = 0
    RichTextFormat = 1
End Enum

Namespace Proofing
    ''' <summary>The spell checker that a form places beside the editor; it checks nothing here.</summary>
    Public Class TXSpellChecker
        Inherits System.ComponentModel.Component
    End Class
End Namespace
