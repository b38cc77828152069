' Stand-in for the host program's library: its button, with the properties that a designer sets.
Namespace ALVEDOR.Basics.Controls.bnNETButton
    Public Class clsBnNETButton
        Inherits Button

        Public Enum enuPositionierung
            zentriert
        End Enum

        Public Enum enuStandardButton
            Bestaetigen
            Schliessen
        End Enum

        Public Property bnAnzahl As String
        Public Property bnImage As Bitmap
        Public Property bnImageDisabled As Bitmap
        Public Property bnImageDown As Bitmap
        Public Property bnLizenzVorhanden As Boolean
        Public Property bnLogikVorhanden As Boolean
        Public Property bnParentButton As clsBnNETButton
        Public Property bnPositionierung As enuPositionierung
        Public Property bnRechtVorhanden As Boolean
        Public Property bnStandardButton As enuStandardButton
        ''' <summary>
        ''' Shadows hides ButtonBase.IsDefault, so setting this only stores the value and does not
        ''' change the base button's default-button state.
        ''' </summary>
        Public Shadows Property IsDefault As Boolean
    End Class
End Namespace
