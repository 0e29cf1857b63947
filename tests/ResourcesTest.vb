''' <summary>
''' 019 resources: the .resx data behind the form designers and My.Resources, read through the parts' own code.
''' </summary>
Public Class ResourcesTest

    ''' <summary>
    ''' A localizable form takes its layout from its resources (ApplyResources) and its texts from My.Resources
    ''' (GlobalizzaControlli): both controls lie apart inside the client area, and the texts are the resource names.
    ''' </summary>
    <Xunit.Fact>
    Public Sub FormLocalizzabileSiApreConControlliDistintiETestiDalleRisorse()
        Using F As New LanleRix.DBM.FormAttesaRiavvioServizio
            F.GlobalizzaControlli()
            F.Show()
            Application.DoEvents()
            Dim Bottone = F.Controls("ButtonAnnulla"), Barra = F.Controls("ProgressBarAttesaAvvio")
            Xunit.Assert.Equal("Annulla", Bottone.Text)
            Xunit.Assert.Equal("Attendere il riavvio del servizio ...", F.Text)
            Xunit.Assert.False(Bottone.Bounds.IntersectsWith(Barra.Bounds))
            Xunit.Assert.True(F.ClientRectangle.Contains(Bottone.Bounds) AndAlso F.ClientRectangle.Contains(Barra.Bounds))
            F.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Icone fills its image list from the My.Resources bitmaps, each a blank placeholder, under the keys the code looks up.
    ''' </summary>
    <Xunit.Fact>
    Public Sub IconeCaricaLeBitmapDalleRisorse()
        Dim Icone As New LanleRix.IconeHardware.Icone
        Dim Immagini = Icone.ImageListDinamica.Images
        Xunit.Assert.True(Immagini.ContainsKey(Icone.IMMAGINE_SERVER))
        Xunit.Assert.True(Immagini.ContainsKey(Icone.IMMAGINE_TICKET_RIMOZIONE_DISAPPROVAZIONE))
        Xunit.Assert.Equal(New Size(16, 16), Immagini(Icone.IMMAGINE_SERVER).Size)
    End Sub

End Class
