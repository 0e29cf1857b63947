Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' 004 LanleRix: Mostra elementi of the operating system lists with no row selected, the
''' transfer reason given to its dialog, the console update whose download fails, and the mail body of the
''' template dialogs.
''' </summary>
Public Class FinestreElenchiEAggiornamentiTest

    ' Mostra elementi with no row selected (an empty list) does nothing instead of failing.
    <Xunit.Theory>
    <Xunit.InlineData(GetType(LanleRix.FormSoftwareElencoSistemiOperativiEreditato250))>
    <Xunit.InlineData(GetType(LanleRix.FormSoftwareElencoSistemiOperativiEreditato350))>
    Public Sub MostraElementiSenzaRigaSelezionataNonFallisce(Tipo As Type)
        Using Elenco = DirectCast(Activator.CreateInstance(Tipo), LanleRix.FormMDIChildGenerico)
            Dim Viste = Modali(Sub() Tipo.GetMethod("MenuStripSistemiOperativiMostraElementi_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Elenco, {Nothing, EventArgs.Empty}))
            Xunit.Assert.Empty(Viste)
        End Using
    End Sub

    ' The reason handed to the transfer dialog is still in its box when the dialog is shown.
    <Xunit.Fact>
    Public Sub CausaleDataRestaNelCampo()
        Using Causale As New LanleRix.FormTrasferisciHardwareCausale
            Modali(Sub() Causale.ShowDialogConDati("Guasto"))
            Dim Casella = DirectCast(Causale.GetType().GetProperty("TextBoxCausaleTrasferimento", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Causale), TextBox)
            Xunit.Assert.Equal("Guasto", Casella.Text)
        End Using
    End Sub

    ' A console update whose download fails is reported as cancelled: no install command is built for
    ' the missing file.
    <Xunit.Fact>
    Public Sub ScaricamentoFallitoNonPreparaLInstallazione()
        Dim Registro = GetType(LanleRix.FormMDIMain).Assembly.GetType("LanleRix.ModuloInizio").GetField("ChiaviRegistro_public")
        Dim Prima = Registro.GetValue(Nothing), Chiavi = If(DirectCast(Prima, LanleRix.Registry.ChiaviRegistro), New LanleRix.Registry.ChiaviRegistro)
        Dim Fase = Chiavi.UltimaFaseAutoUpdateEseguita
        Dim File = IO.Path.Combine(IO.Path.GetTempPath(), "FinestreElenchiAggiornamento.msi")
        Registro.SetValue(Nothing, Chiavi)
        Try
            Using Aggiornamento As New LanleRix.FormUpdateDownload
                Aggiornamento.InizializzaControllo()
                Dim Tipo = Aggiornamento.GetType()
                Tipo.GetField("PercorsoFileLocaleScaricato_internal", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Aggiornamento, File)
                Xunit.Assert.Contains("MessageBoxForm", Modali(Sub()
                                                                   Aggiornamento.DownloadFileInBackground("http://127.0.0.1:1/LanleRix.txt", File)
                                                                   Dim Limite = Date.Now.AddSeconds(20)
                                                                   While Chiavi.UltimaFaseAutoUpdateEseguita = LanleRix.Registry.UltimaAzioneUpdate.DOPO_DI_DOWNLOAD_ASYNC AndAlso Date.Now < Limite
                                                                       Application.DoEvents()
                                                                       Threading.Thread.Sleep(20)
                                                                   End While
                                                               End Sub))
                Xunit.Assert.Equal("", Tipo.GetField("ComandoInstallazioneFinale_internal", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Aggiornamento))
            End Using
        Finally
            Chiavi.UltimaFaseAutoUpdateEseguita = Fase
            Registro.SetValue(Nothing, Prima)
            IO.File.Delete(File)
        End Try
    End Sub

    ' The mail body control of the template dialogs loads a subject and body, through the token class it
    ' now creates, instead of failing on a token class that was never made.
    <Xunit.Fact>
    Public Sub CorpoMailCaricaOggettoETesto()
        Using Corpo As New LanleRix.Forms.MailForm350CorpoMail
            Corpo.CaricaDatiIniziali(CType(0, LanleRix.StoredProcedures.MailTipoEvento), CType(0, LanleRix.StoredProcedures.TipoOggettoChiamata), CType(0, LanleRix.StoredProcedures.MailTipoInvio), "", "", "", "Oggetto", "Testo", False, False)
            Xunit.Assert.Equal("Oggetto", Corpo.Controls.Find("TextBoxOggettoMessaggio", True)(0).Text)
        End Using
    End Sub

End Class
