' Form that shows a caller-supplied serial number and update number and returns the code the user
' types.
Imports System.ComponentModel

Public Class frmAnforderungFreischaltcode
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

    ''' <summary>
    ''' Write-only: the value goes straight into the text box and is kept nowhere else.
    ''' </summary>
    Public WriteOnly Property SN As String
        Set(value As String)
            tbSN.Text = value
        End Set
    End Property

    Public WriteOnly Property UpdateNummer As String
        Set(value As String)
            tbUpdateNr.Text = value
        End Set
    End Property


    ''' <summary>
    ''' Returns the text box contents as typed, without trimming or checking.
    ''' </summary>
    Public ReadOnly Property Freischaltcode As String
        Get
            Return tbFreischaltcode.Text
        End Get
    End Property
End Class
