' Event data for a dongle that was not found, carrying an ErsterDurchlauf flag set at construction
' and a fixed message text.
Namespace bnNETLizenz


    Public Class DongleNichtGefundenEventArgs
        Inherits System.EventArgs

        Private _ersterDurchlauf As Boolean


        Friend Sub New(ersterDurchlauf As Boolean)

            _ersterDurchlauf = ersterDurchlauf

        End Sub

        Public ReadOnly Property ErsterDurchlauf As Boolean

            Get

                Return _ersterDurchlauf

            End Get

        End Property

        ''' <summary>
        ''' Shared and built from constants with vbNewLine breaks, so every instance returns the
        ''' same text regardless of ErsterDurchlauf.
        ''' </summary>
        Public Shared ReadOnly Property Meldung As String

            Get

                Return "Der Dongle konnte nicht gefunden werden." & vbNewLine &
                    "Beenden Sie das Programm und prüfen Sie den Softwareschutz!" & vbNewLine &
                    vbNewLine &
                    "Das Programm wird in zehn (10) Minuten automatsich beendet!"

            End Get

        End Property


    End Class


End Namespace
