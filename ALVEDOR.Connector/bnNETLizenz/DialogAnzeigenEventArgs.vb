' Event data carrying one EnumVordergründigeAnzeige value, Anzeigen or Verstecken, that is fixed
' when the event args are created.
Namespace bnNETLizenz


    Public Class DialogAnzeigenEventArgs
        Inherits System.EventArgs

        Public Enum EnumVordergründigeAnzeige

            Anzeigen
            Verstecken

        End Enum

        Private _vordergründigeAnzeige As EnumVordergründigeAnzeige


        ''' <summary>
        ''' Friend, so only code in this assembly can raise the event with this data.
        ''' </summary>
        Friend Sub New(anzeige As EnumVordergründigeAnzeige)

            _vordergründigeAnzeige = anzeige

        End Sub

        Public ReadOnly Property VordergründigeAnzeige As EnumVordergründigeAnzeige

            Get

                Return _vordergründigeAnzeige

            End Get

        End Property


    End Class


End Namespace
