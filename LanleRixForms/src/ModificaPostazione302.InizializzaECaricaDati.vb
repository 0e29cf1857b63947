' Prepares the workstation editing control for either a new record or an existing one. CaricaDati
' first calls InizializzaControllo, which on its first run builds the registry, stored-procedure
' and icon helpers, keeps the connection values, reads the database version and takes the date
' formats from the registry defaults. CaricaDati then stores the location identifiers and picks
' the mode from the workstation identifier: GUID_NULLO means insertion, any other value means an
' existing record.
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls

Partial Public Class ModificaPostazione302
    Inherits System.Windows.Forms.UserControl

    Public Sub InizializzaControllo(ByVal NomeServer As String,
                                    ByVal NomeDatabase As String,
                                    ByVal ConnectionTimeOut As Short)


        ' The flag makes setup run once per instance, so later calls change nothing, even with a
        ' different server or database, and the first connection values stay in effect.
        If SwControlloInizializzato_internal = False Then

            SwControlloInizializzato_internal = True

            ChiaviRegistro_internal = New LanleRix.Registry.ChiaviRegistro

            ' The timeout is given to the stored-procedure helper when it is built, so it also
            ' applies to the version query below, which is a database call made during setup.
            LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

            Icone_internal = New LanleRix.IconeHardware.Icone

            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            VersioneDataBase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)

            FormatoDataOraLunga_internal = ChiaviRegistro_internal.Default_FormatoDataOraLunga
            FormatoDataLunga_internal = ChiaviRegistro_internal.Default_FormatoDataLunga
            FormatoDataOraBreve_internal = ChiaviRegistro_internal.Default_FormatoDataOraBreve
            FormatoDataBreve_internal = ChiaviRegistro_internal.Default_FormatoDataBreve

        End If

    End Sub

    Public Sub CaricaDati(ByVal NomeServer As String,
                          ByVal NomeDataBase As String,
                          ByVal ConnectionTimeOut As Short,
                          ByVal Organizzazione As Guid,
                          ByVal Area As Guid,
                          ByVal Sito As Guid,
                          ByVal Building As Guid,
                          ByVal Piano As Guid,
                          ByVal Room As Guid,
                          ByVal Postazione As Guid)

        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        '***** Valorizzo i codici in Sessione
        SIDOrganizzazione = Organizzazione
        SIDArea = Area
        SIDSito = Sito
        SIDBuilding = Building
        SIDPiano = Piano
        SIDRoom = Room
        SIDPostazione_internal = Postazione

        '***** Controllo se va inizializzata in inserimento record
        If SIDPostazione_internal = GUID_NULLO Then

            TextBoxDescrizionePostazione.Text = ""
            TextBoxUtenteDominioAssociato.Text = ""
            TextBoxTelefono.Text = ""
            TextBoxTelefono2.Text = ""
            TextBoxTelefonoAbitazione.Text = ""
            TextBoxTelefonoAbitazione2.Text = ""
            TextBoxTelefonoMobile.Text = ""
            TextBoxTelefonoFax.Text = ""
            TextBoxEMail.Text = ""
            TextBoxNotePostazione.Text = ""

            SIDFlag1Postazione = GUID_SISTEMA
            SIDFlag2Postazione = GUID_SISTEMA
            SIDFlag3Postazione = GUID_SISTEMA

            TextBoxNoteFlag1Postazione.Text = ""
            TextBoxNoteFlag2Postazione.Text = ""
            TextBoxNoteFlag3Postazione.Text = ""

            SIDCentroCosto = GUID_SISTEMA
            SIDCentroSubCosto = GUID_SISTEMA
            SIDCentroSubSubCosto = GUID_SISTEMA

            SIDGruppoSupporto = GUID_SISTEMA

            CheckBoxAttivaAssistenza.Checked = True

            SIDContratto = GUID_SISTEMA
            SIDPriorità = GUID_SISTEMA
            SIDCopertura = GUID_SISTEMA

            ' Pages that only make sense for an existing workstation are hidden on insert. Remove
            ' does nothing if the page is already gone, so repeated insert loads do not fail.
            TabControlPostazione.TabPages.Remove(TabPageAssistiti)
            TabControlPostazione.TabPages.Remove(TabPageAssistenti)

            TabControlPostazione.TabPages.Remove(TabPageDocumenti)

        Else

            ' Add places a restored page at the end of the tab strip. The Contains check keeps a
            ' page from being added twice when an existing workstation is loaded again.
            If Not TabControlPostazione.TabPages.Contains(TabPageAssistiti) Then TabControlPostazione.TabPages.Add(TabPageAssistiti)
            If Not TabControlPostazione.TabPages.Contains(TabPageAssistenti) Then TabControlPostazione.TabPages.Add(TabPageAssistenti)
            If Not TabControlPostazione.TabPages.Contains(TabPageDocumenti) Then TabControlPostazione.TabPages.Add(TabPageDocumenti)

        End If

    End Sub

End Class
