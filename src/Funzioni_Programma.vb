''' <summary>
''' Functions shared by the forms.
''' </summary>
Public Module Funzioni_Programma

    ''' <summary>
    ''' The window icon of the edition. The edition's art is not here: a blank placeholder icon.
    ''' </summary>
    Public Function SceltaIconaForm() As Icon
        Using Immagine As New Bitmap(32, 32)
            Return Icon.FromHandle(Immagine.GetHicon())
        End Using
    End Function

End Module
