' Each test calls a form method or a shared helper directly and checks its returned text, flag or
' control state, with no window shown. Where a call takes connection arguments, the server name
' "np:nessuno" is passed, so only paths that do not depend on a reachable database can pass. Two
' tests attach handlers to a panel's events before driving its controls, then count or record what
' those events report.
Imports LanleRix.Forms

''' <summary>
''' 007 LanleRix.Forms: wording of the hardware change log, the hardware card's text rules, the
''' document extension and the problem-type compatibility rule, all without SQL Server.
''' </summary>
Public Class FormsTest

    <Xunit.Fact>
    Public Sub LogModificheHardware350DescriveIlCampoConValoreVecchioENuovo()
        Using Finestra As New FormLogModifiche
            Dim Riga As String = Finestra.NomeCampoHardwareModificato350(CodiceCampoModificatoInHardware350.DESCRIZIONE_OGGETTO, "PC vecchio", "PC nuovo", ModuloFunzioni.DATA_DUMMY, ModuloFunzioni.DATA_DUMMY)
            ' The old value is expected to be marked as struck out with an HTML del tag, and to
            ' come before the new one.
            Xunit.Assert.Contains("<del>", Riga)
            Xunit.Assert.True(Riga.IndexOf("PC vecchio") < Riga.IndexOf("PC nuovo"))
        End Using
    End Sub

    <Xunit.Fact>
    Public Sub LogModificheHardware350LeggeICodiciScrittiDalDatabase()
        ' The database writes 1 for the description and 63 for the notes of flag 3 (014 CodiceCampoModificatoInHardware).
        Using Finestra As New FormLogModifiche
            ' A raw code cast from its number must produce the same wording as the named member.
            Xunit.Assert.Equal(Finestra.NomeCampoHardwareModificato350(CType(1, CodiceCampoModificatoInHardware350), "a", "b", Date.MinValue, Date.MinValue),
                               Finestra.NomeCampoHardwareModificato350(CodiceCampoModificatoInHardware350.DESCRIZIONE_OGGETTO, "a", "b", Date.MinValue, Date.MinValue))
            Xunit.Assert.NotEqual("", Finestra.NomeCampoHardwareModificato350(CType(63, CodiceCampoModificatoInHardware350), "a", "b", Date.MinValue, Date.MinValue))
            ' An unknown code such as 200 yields an empty string rather than an error.
            Xunit.Assert.Equal("", Finestra.NomeCampoHardwareModificato350(CType(200, CodiceCampoModificatoInHardware350), "a", "b", Date.MinValue, Date.MinValue))
        End Using
    End Sub

    <Xunit.Fact>
    Public Sub SchedaHardwareTieneDelDominioSoloIlNomeNetBIOS()
        ' Only the first dotted label is kept, in upper case, so "sales.example.com" becomes
        ' "SALES".
        Xunit.Assert.Equal("SALES", ControlloOggettoHardware300.ConvertiADominioNetBIOS("sales.example.com"))
        Xunit.Assert.Equal("WORKGROUP", ControlloOggettoHardware300.ConvertiADominioNetBIOS("workgroup"))
        ' An empty domain stays empty.
        Xunit.Assert.Equal("", ControlloOggettoHardware300.ConvertiADominioNetBIOS(""))
    End Sub

    <Xunit.Fact>
    Public Sub SchedaHardwareLeggeRAMEVelocitaSenzaSeparatori()
        ' Every character listed in the second argument is removed, so "1,234.5" with ",." becomes
        ' "12345".
        Xunit.Assert.Equal("12345", CreaHardwareMultiplo302.TogliCaratteriDaStringa("1,234.5", ",."))
        ' An empty list of characters leaves the text unchanged.
        Xunit.Assert.Equal("1,234", CreaHardwareMultiplo302.TogliCaratteriDaStringa("1,234", ""))
    End Sub

    <Xunit.Fact>
    Public Sub DocumentoPrendeLEstensioneDopoL_UltimoPunto()
        ' The surrounding spaces are trimmed first, so " report.pdf " gives "pdf".
        Xunit.Assert.Equal("pdf", ModuloFunzioni.RecuperaEstensione(" report.pdf "))
        Xunit.Assert.Equal("gz", ModuloFunzioni.RecuperaEstensione("archivio.tar.gz"))
        ' A name ending in a dot has an empty extension.
        Xunit.Assert.Equal("", ModuloFunzioni.RecuperaEstensione("nome."))
    End Sub

    <Xunit.Fact>
    Public Sub SoloHardwarePostazioniEServiziPossonoEssereCompatibiliConUnTipoProblema()
        ' Suppliers and contracts are never checked against the database.
        Xunit.Assert.False(ModuloFunzioni.LeggiOggettoCompatibileConTipoProblema("np:nessuno", "LanleRix", 5, Guid.NewGuid, Guid.NewGuid, Guid.Empty, Guid.Empty,
                                                                              LanleRix.StoredProcedures.TipoOggettoChiamata.FORNITORE, Guid.NewGuid))
        ' A hardware object must also come back False here, since its check depends on the
        ' database at this server name.
        Xunit.Assert.False(ModuloFunzioni.LeggiOggettoCompatibileConTipoProblema("np:nessuno", "LanleRix", 5, Guid.NewGuid, Guid.NewGuid, Guid.Empty, Guid.Empty,
                                                                              LanleRix.StoredProcedures.TipoOggettoChiamata.OGGETTO_HARDWARE, Guid.NewGuid))
    End Sub

    <Xunit.Fact>
    Public Sub ApprovazioneChiedeITipiDiSoluzioneSoloPerLaDisapprovazione()
        ' The approval panel asks for solution types only when disapproving (disapproval closes the
        ' ticket), keeps the public flag for the approval note, and tells its host which action is
        ' chosen.
        Using Pannello As New ApprovaChiamata350
            ' Nullable, so a missing event stays Nothing and fails the Equal checks below instead
            ' of passing as False.
            Dim Ultimo As Boolean? = Nothing
            AddHandler Pannello.CambioTipoApprovazione, Sub(SwApprova As Boolean) Ultimo = SwApprova
            ' Controls(name) searches only direct children, so these controls must sit directly on
            ' the panel.
            Dim Soluzione As Control = Pannello.Controls("ControlloSelezioneTipoSoluzione")
            Dim Pubblica As Control = Pannello.Controls("CheckBoxPubblica")
            Dim Testo As Control = Pannello.Controls("LabelDescrizioneTesto")
            ' The initial state is asserted after this call, which the panel needs before its
            ' controls are checked.
            Pannello.GlobalizzaControlli()
            Xunit.Assert.False(Soluzione.Enabled)
            Xunit.Assert.True(Pubblica.Enabled)

            CType(Pannello.Controls("RadioButtonDisapprova"), RadioButton).Checked = True
            Xunit.Assert.Equal(False, Ultimo)
            Xunit.Assert.True(Soluzione.Enabled)
            Xunit.Assert.False(Pubblica.Enabled)
            ' Kept so that switching back to approval can be shown to change the label's text.
            Dim TestoDisapprovazione As String = Testo.Text

            CType(Pannello.Controls("RadioButtonApprova"), RadioButton).Checked = True
            Xunit.Assert.Equal(True, Ultimo)
            Xunit.Assert.NotEqual(TestoDisapprovazione, Testo.Text)
        End Using
    End Sub

    <Xunit.Fact>
    Public Sub NoteDelTipoProblemaNuovoPortanoUtenteEOraCorrentiESegnalanoSoloLeModifiche()
        Using Pagina As New ControlloTipoProblemaNote350
            Dim Modifiche As Integer = 0
            ' Counts each ValoriModificati raise, so loading and editing can be told apart.
            AddHandler Pagina.ValoriModificati, Sub() Modifiche += 1
            Pagina.CaricaDati(TipoAzioneControllo.CREA_LIVELLO_1, "np:nessuno", "LanleRix", 5, Guid.NewGuid, Guid.NewGuid, Guid.Empty, Guid.Empty,
                              "prima nota", "", ModuloFunzioni.DATA_DUMMY, "", ModuloFunzioni.DATA_DUMMY)
            ' Loading the initial note must not count as a change.
            Xunit.Assert.Equal(0, Modifiche)
            Xunit.Assert.Equal("prima nota", Pagina.NoteProblema)
            ' The creating operator is shown as a name ending in a backslash and the current user
            ' name.
            Xunit.Assert.EndsWith("\" & Environment.UserName, Pagina.Controls("LabelOperatoreCreazione").Text)

            Pagina.Controls("TextBoxNote").Text = "seconda nota"
            ' One edit of the note raises the event exactly once.
            Xunit.Assert.Equal(1, Modifiche)
        End Using
    End Sub

End Class
