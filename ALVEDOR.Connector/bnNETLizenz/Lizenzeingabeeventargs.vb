' Event data that hands listeners one Lizenznehmer, given to the Friend constructor and read-only
' afterwards.
Namespace bnNETLizenz


    Public Class LizenzEingabeEventArgs
        Inherits System.EventArgs

        Private _neueAdresse As Lizenznehmer


        Friend Sub New(neueAdresse As Lizenznehmer)

            _neueAdresse = neueAdresse

        End Sub

        ''' <summary>
        ''' Returns the Lizenznehmer passed to the constructor unchanged, stored under the field
        ''' name _neueAdresse.
        ''' </summary>
        Public ReadOnly Property GeänderteLizenzInforamtion As Lizenznehmer

            Get

                Return _neueAdresse

            End Get

        End Property


    End Class


End Namespace
