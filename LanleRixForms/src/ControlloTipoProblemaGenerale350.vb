' Shows and edits, for one problem type, whether it applies to enterprise services, to
' workstations and the hardware they contain, and to hardware objects, each with self-service and,
' for enterprise, all-users sub-options. A caller loads it through CaricaDati, which stores the
' inheritance flags, seeds the boxes according to the action, then runs ControllaStatoCheckbox to
' lock or enable every box and list button, and renders when the panel is flagged for it. A
' private loading flag is shared by CaricaDati, ControllaStatoCheckbox, RenderizzaControllo and
' the box handlers: while it is True, box changes neither raise the modified event nor re-run the
' rules. After a user tick a handler raises the modified event and re-runs the rules, the Sw
' properties give the effective values, and the list buttons open forms with the panel's
' connection and problem-type identifiers.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni

''' <summary>
''' Panel for one problem type's access settings on enterprise services, workstations and hardware
''' objects. Each box is paired with an inheritance flag. When the flag is False the box is locked
''' unticked and its icon shows. Results are read through the Sw properties, which report False for
''' any locked box.
''' </summary>
Public Class ControlloTipoProblemaGenerale350

    '#####################################################################################################################################
    '#####################################################################################################################################
    '#####################################################################################################################################
    Private SwAutorizzazionePerServiziEnterpriseEreditata_internal As Boolean
    ''' <summary>
    ''' Inheritance flags as passed to CaricaDati, which is the only place in this class that writes
    ''' them.
    ''' </summary>
    Private SwAutorizzazionePerServiziEnterpriseConsentiAperturaSelfServiceEreditata_internal As Boolean
    ''' <summary>
    ''' Set from the enterprise all-users flag argument. When False, in the ENTERPRISE
    ''' configuration, ControllaStatoCheckbox unticks and disables the enterprise all-users box and
    ''' shows its icon, whatever the self-service box holds.
    ''' </summary>
    Private SwAutorizzazionePerServiziEnterpriseConsentiAperturaAllUsersEreditata_internal As Boolean
    ''' <summary>
    ''' When False the workstation box is unticked and disabled, so workstation self-service and the
    ''' two workstation list buttons then depend only on the contained-hardware box.
    ''' </summary>
    Private SwAutorizzazionePerPostazioniEreditata_internal As Boolean
    ''' <summary>
    ''' Read for the contained-hardware box, which acts as the second parent in the workstation
    ''' self-service test and in the workstation list-button test.
    ''' </summary>
    Private SwAutorizzazionePerPostazioniOggettiHardwareContenutiEreditata_internal As Boolean
    ''' <summary>
    ''' When True, workstation self-service follows the either-parent rule. When False it is locked
    ''' unticked whatever its parents show.
    ''' </summary>
    Private SwAutorizzazionePerPostazioniConsentiAperturaSelfServiceEreditata_internal As Boolean
    Private SwAutorizzazionePerPostazioniConsentiAperturaAllUsersEreditata_internal As Boolean
    ''' <summary>
    ''' When False the hardware box is locked unticked. That also disables hardware self-service
    ''' and, outside create actions, both hardware list buttons, because each of them needs the
    ''' hardware box enabled and ticked.
    ''' </summary>
    Private SwAutorizzazionePerOggettiHardwareEreditata_internal As Boolean
    ''' <summary>
    ''' Even when True, hardware self-service is enabled only while the hardware box is enabled and
    ''' ticked.
    ''' </summary>
    Private SwAutorizzazionePerOggettiHardwareConsentiAperturaSelfServiceEreditata_internal As Boolean
    Private SwAutorizzazionePerOggettiHardwareConsentiAperturaAllUsersEreditata_internal As Boolean

    ''' <summary>
    ''' Loads the panel. Each access setting comes as a pair: an inheritance flag and a stored
    ''' value. The steps run in a fixed order: base initialisation, loaded mark, flags, box values
    ''' by action, lock rules, render. The lock rules read both the flags and the boxes, so they
    ''' must come after both.
    ''' </summary>
    Public Sub CaricaDati(
     ByVal TipoAzione As TipoAzioneControllo,
     ByVal NomeServer As String,
     ByVal NomeDatabase As String,
     ByVal ConnectionTimeOut As Short,
     ByVal SIDOrganizzazione As Guid,
     ByVal SIDTipoProblema1 As Guid,
     ByVal SIDTipoProblema2 As Guid,
     ByVal SIDTipoProblema3 As Guid,
     ByVal SwAutorizzazionePerServiziEnterpriseEreditata As Boolean, ByVal SwAutorizzatoPerServiziEnterprise As Boolean,
     ByVal SwAutorizzazionePerServiziEnterpriseConsentiAperturaSelfServiceEreditata As Boolean, ByVal SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService As Boolean,
     ByVal SwAutorizzazionePerServiziEnterpriseConsentiAperturaAllUsersEreditata As Boolean, ByVal SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers As Boolean,
     ByVal SwAutorizzazionePerPostazioniEreditata As Boolean, ByVal SwAutorizzatoPerPostazioni As Boolean,
     ByVal SwAutorizzazionePerPostazioniOggettiHardwareContenutiEreditata As Boolean, ByVal SwAutorizzatoPerPostazioniOggettiHardwareContenuti As Boolean,
     ByVal SwAutorizzazionePerPostazioniConsentiAperturaSelfServiceEreditata As Boolean, ByVal SwAutorizzatoPerPostazioniConsentiAperturaSelfService As Boolean,
     ByVal SwAutorizzazionePerPostazioniConsentiAperturaAllUsersEreditata As Boolean, ByVal SwAutorizzatoPerPostazioniConsentiAperturaAllUsers As Boolean,
     ByVal SwAutorizzazionePerOggettiHardwareEreditata As Boolean, ByVal SwAutorizzatoPerOggettiHardware As Boolean,
     ByVal SwAutorizzazionePerOggettiHardwareConsentiAperturaSelfServiceEreditata As Boolean, ByVal SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService As Boolean,
     ByVal SwAutorizzazionePerOggettiHardwareConsentiAperturaAllUsersEreditata As Boolean, ByVal SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers As Boolean
    )

        '###################################################################################################################################
        '###################################################################################################################################
        InizializzaControllo(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione,
                             SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
        ' Marks the panel as loaded before any rendering, so RenderizzaControllo hides the
        ' not-initialised label from here on.
        SwDatiCaricati_inherited = True

        '###################################################################################################################################
        '###################################################################################################################################
        Me.SwAutorizzazionePerServiziEnterpriseEreditata_internal = SwAutorizzazionePerServiziEnterpriseEreditata
        ' ControllaStatoCheckbox reads these flags, so they must be stored before it runs below.
        Me.SwAutorizzazionePerServiziEnterpriseConsentiAperturaSelfServiceEreditata_internal = SwAutorizzazionePerServiziEnterpriseConsentiAperturaSelfServiceEreditata
        ' Flags are stored exactly as passed. Nothing ties a flag to its stored value, so a caller
        ' may pass a True value with a False flag, and the lock rules decide what shows.
        Me.SwAutorizzazionePerServiziEnterpriseConsentiAperturaAllUsersEreditata_internal = SwAutorizzazionePerServiziEnterpriseConsentiAperturaAllUsersEreditata
        ' Storing a flag changes no control. A box whose flag is False can hold its passed-in tick
        ' during the Select below, until ControllaStatoCheckbox clears it.
        Me.SwAutorizzazionePerPostazioniEreditata_internal = SwAutorizzazionePerPostazioniEreditata
        Me.SwAutorizzazionePerPostazioniOggettiHardwareContenutiEreditata_internal = SwAutorizzazionePerPostazioniOggettiHardwareContenutiEreditata
        Me.SwAutorizzazionePerPostazioniConsentiAperturaSelfServiceEreditata_internal = SwAutorizzazionePerPostazioniConsentiAperturaSelfServiceEreditata
        Me.SwAutorizzazionePerPostazioniConsentiAperturaAllUsersEreditata_internal = SwAutorizzazionePerPostazioniConsentiAperturaAllUsersEreditata
        Me.SwAutorizzazionePerOggettiHardwareEreditata_internal = SwAutorizzazionePerOggettiHardwareEreditata
        Me.SwAutorizzazionePerOggettiHardwareConsentiAperturaSelfServiceEreditata_internal = SwAutorizzazionePerOggettiHardwareConsentiAperturaSelfServiceEreditata
        Me.SwAutorizzazionePerOggettiHardwareConsentiAperturaAllUsersEreditata_internal = SwAutorizzazionePerOggettiHardwareConsentiAperturaAllUsersEreditata

        '###################################################################################################################################
        '###################################################################################################################################
        Me.SwControlloInCaricamento_internal = True
        ' The branch is picked from TipoAzioneControllo_inherited as it stands after
        ' InizializzaControllo, not from the TipoAzione argument directly.
        Select Case Me.TipoAzioneControllo_inherited
            ' New problem types start with every box ticked, the enterprise ones only in the
            ' SistemaInformativoAziendale configuration. ControllaStatoCheckbox below then unticks
            ' and locks any whose inheritance flag is False. Example: a workstation box ticked
            ' here with SwAutorizzazionePerPostazioniEreditata False ends up unticked and
            ' disabled. The loading flag is set while these lines run, so a box change here does
            ' not raise the modified event or run ControllaStatoCheckbox from its handler.
            ' ControllaStatoCheckbox below clears the flag on exit.
            Case TipoAzioneControllo.CREA_LIVELLO_1, TipoAzioneControllo.CREA_LIVELLO_2, TipoAzioneControllo.CREA_LIVELLO_3
                ' Outside this configuration the enterprise boxes stay unticked, and
                ' ControllaStatoCheckbox disables their whole group.
                If (Me.ConfigurazioneLanleRix_inherited = ConfigurazioneLanleRix.ENTERPRISE) Then
                    ' Trace with every enterprise flag True: the main box is ticked, so
                    ' ControllaStatoCheckbox enables self-service. Self-service is then enabled
                    ' and ticked, so all-users is enabled too.
                    Me.CheckBoxAutorizzatoPerServiziEnterprise.Checked = True
                    ' Ticked together with the main box. It becomes usable only if the main box is
                    ' still enabled and ticked after the flag checks.
                    Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService.Checked = True
                    ' All-users is ticked last. It ends up enabled only if both the main and the
                    ' self-service enterprise boxes stay enabled and ticked through the flag
                    ' checks.
                    Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers.Checked = True
                End If
                ' The workstation and hardware boxes are ticked in every configuration, because
                ' only the enterprise group sits inside the configuration test.
                Me.CheckBoxAutorizzatoPerPostazioni.Checked = True
                ' Contained hardware is ticked as well. If the workstation flag is False,
                ' workstation self-service still has a ticked parent here, provided the
                ' contained-hardware flag is True.
                Me.CheckBoxAutorizzatoPerPostazioniOggettiHardwareContenuti.Checked = True
                ' Ticked now, but enabled later only if at least one workstation parent survives
                ' the flag checks as enabled and ticked.
                Me.CheckBoxAutorizzatoPerPostazioniConsentiAperturaSelfService.Checked = True
                Me.CheckBoxAutorizzatoPerOggettiHardware.Checked = True
                ' If the hardware flag is False but this box's own flag is True, the tick stays on
                ' a disabled box and SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService
                ' returns False.
                Me.CheckBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfService.Checked = True

            ' Edit actions show the values passed in. ControllaStatoCheckbox then clears any box
            ' whose inheritance flag is False, so a stored True can be shown as unticked. Any
            ' other action, read-only view included, leaves the boxes as they are.
            Case TipoAzioneControllo.MODIFICA_LIVELLO_1, TipoAzioneControllo.MODIFICA_LIVELLO_2, TipoAzioneControllo.MODIFICA_LIVELLO_3
                ' Stored values go straight into Checked, even for boxes that will then be locked.
                ' Example: enterprise value True with its flag False ends unticked, and the stored
                ' True is no longer visible in any box.
                Me.CheckBoxAutorizzatoPerServiziEnterprise.Checked = SwAutorizzatoPerServiziEnterprise
                ' The loading flag is True here, so these assignments leave the enterprise
                ' handlers idle. The rules run once, after all the values are in.
                Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService.Checked = SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService
                ' In edit actions the enterprise boxes are set in every configuration. Outside
                ' ENTERPRISE their group box is disabled, so the enterprise Sw properties still
                ' return False, because Enabled reads through the parent.
                Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers.Checked = SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers
                ' Setting the workstation box does not reach its handler while loading, so its
                ' dependants are not recalculated until ControllaStatoCheckbox runs.
                Me.CheckBoxAutorizzatoPerPostazioni.Checked = SwAutorizzatoPerPostazioni
                ' Set independently of the workstation box, so it can hold True while the
                ' workstation box holds False.
                Me.CheckBoxAutorizzatoPerPostazioniOggettiHardwareContenuti.Checked = SwAutorizzatoPerPostazioniOggettiHardwareContenuti
                Me.CheckBoxAutorizzatoPerPostazioniConsentiAperturaSelfService.Checked = SwAutorizzatoPerPostazioniConsentiAperturaSelfService
                Me.CheckBoxAutorizzatoPerOggettiHardware.Checked = SwAutorizzatoPerOggettiHardware
                Me.CheckBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfService.Checked = SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService
        End Select

        '###################################################################################################################################
        '###################################################################################################################################
        ControllaStatoCheckbox()

        '###################################################################################################################################
        '###################################################################################################################################
        If (Me.SwControlloDaRenderizzare_inherited = True) Then
            ' Rendering runs only when the panel has been flagged for it. Otherwise
            ' RenderizzaControllo is not called from here.
            RenderizzaControllo()
        End If

    End Sub
    '#####################################################################################################################################
    '#####################################################################################################################################
    '#####################################################################################################################################

    Private Sub GlobalizzaControlli()

        '=======================================================================
        '=======================================================================
        Me.GroupBoxServiziEnterprise.Text = My.Resources.Servizi_Enterprise
        ' With the group title above, all texts are replaced at Load by My.Resources strings.
        ' Wording has to be changed in the resources, not in the designer.
        Me.CheckBoxAutorizzatoPerServiziEnterprise.Text = My.Resources.Questo_tipo_di_problema_è_applicabile_ai_servizi_enterprise
        ' Resource values are strongly typed My.Resources properties, so renaming a resource entry
        ' makes this line fail to compile rather than show a wrong text.
        Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers.Text = My.Resources.Consenti_l_uso_a_tutti_gli_utenti
        ' The three self-service boxes share this one resource string, so changing it changes all
        ' three.
        Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService.Text = My.Resources.Consenti_l_uso_in_modalità_self_service
        ' The Load handler calls this method first, so any text set on these controls before Load
        ' is overwritten here.
        Me.ButtonListaServiziEnterpriseAutorizzati.Text = My.Resources.Servizi_Enterprise_autorizzati

        '=======================================================================
        '=======================================================================
        Me.GroupBoxPostazioni.Text = My.Resources.Postazioni
        ' The contained-hardware box has its own resource, separate from the main box of the
        ' hardware-object group.
        Me.CheckBoxAutorizzatoPerPostazioni.Text = My.Resources.Questo_tipo_di_problema_è_applicabile_alle_postazioni
        Me.CheckBoxAutorizzatoPerPostazioniOggettiHardwareContenuti.Text = My.Resources.Questo_tipo_di_problema_è_applicabile_agli_oggetti_hardware_contenuti_nelle_postazioni
        Me.CheckBoxAutorizzatoPerPostazioniConsentiAperturaSelfService.Text = My.Resources.Consenti_l_uso_in_modalità_self_service
        Me.ButtonListaTipiPostazioneAutorizzati.Text = My.Resources.Tipi_di_postazione_autorizzati
        Me.ButtonListaPostazioniAutorizzate.Text = My.Resources.Postazioni_autorizzate

        '=======================================================================
        '=======================================================================
        Me.GroupBoxOggettiHardware.Text = My.Resources.Oggetti_hardware
        ' The hardware group has two boxes and two buttons, which take tab indexes 12 to 15 at
        ' Load.
        Me.CheckBoxAutorizzatoPerOggettiHardware.Text = My.Resources.Questo_tipo_di_problema_è_applicabile_agli_oggetti_hardware
        Me.CheckBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfService.Text = My.Resources.Consenti_l_uso_in_modalità_self_service
        Me.ButtonListaTipiHardwareAutorizzati.Text = My.Resources.Tipi_di_oggetto_autorizzati
        Me.ButtonListaOggettiHardwareAutorizzati.Text = My.Resources.Oggetti_hardware_autorizzati

    End Sub
    '#####################################################################################################################################
    '#####################################################################################################################################
    '#####################################################################################################################################
    Public Overrides Sub RenderizzaControllo()

        '############################################################################################################################
        MyBase.RenderizzaControllo()

        '############################################################################################################################
        Me.SwControlloInCaricamento_internal = True

        '############################################################################################################################
        If (Me.SwDatiCaricati_inherited = False) Then
            '-----------------------------------------------------------
            Me.LabelControlloNonInizializzato.Visible = True
            '-----------------------------------------------------------

            '-----------------------------------------------------------
        Else
            '-----------------------------------------------------------
            Me.LabelControlloNonInizializzato.Visible = False
            '-----------------------------------------------------------

            '############################################################################################################################
            If (Me.SwControlloRenderizzato_inherited = False) Then
                '-----------------------------------------------------------
                Me.SwControlloRenderizzato_inherited = True

                '************************************************
                If (SwDebug = True) Then
                    ' This block runs only on the first render after loading, because
                    ' SwControlloRenderizzato_inherited is set just above. The message box shows
                    ' only when SwDebug_internal is True, and it blocks until dismissed.
                    MsgBox("Render! " + Me.Name)
                End If

                '-----------------------------------------------------------
                Select Case Me.TipoAzioneControllo_inherited
                    Case TipoAzioneControllo.VISUALIZZA_READ_ONLY

                    Case TipoAzioneControllo.CREA_LIVELLO_1

                    Case TipoAzioneControllo.CREA_LIVELLO_2

                    Case TipoAzioneControllo.CREA_LIVELLO_3

                    Case TipoAzioneControllo.MODIFICA_LIVELLO_1

                    Case TipoAzioneControllo.MODIFICA_LIVELLO_2

                    Case TipoAzioneControllo.MODIFICA_LIVELLO_3

                    Case Else

                End Select

                '-----------------------------------------------------------
            End If

            '-----------------------------------------------------------
        End If

        '############################################################################################################################
        Me.SwControlloInCaricamento_internal = False

    End Sub
    '#####################################################################################################################################
    '#####################################################################################################################################
    '#####################################################################################################################################
    Private SwControlloInCaricamento_internal As Boolean = False
    ''' <summary>
    ''' Applies the lock rules to every box and list button from the stored inheritance flags and
    ''' the current ticks. A box whose inheritance flag is False is disabled, unticked and marked
    ''' with its icon. A box whose flag is True is enabled, unless it depends on a parent box that
    ''' is not enabled and ticked. Running it again on the same state gives the same result. It
    ''' always leaves the loading flag False on exit, whatever it was on entry.
    ''' </summary>
    Private Sub ControllaStatoCheckbox()

        '################################################################################################
        Me.SwControlloInCaricamento_internal = True

        '################################################################################################
        '################################################################################################
        '################################################################################################
        If (Me.ConfigurazioneLanleRix_inherited = LanleRix.StoredProcedures.ConfigurazioneLanleRix.ENTERPRISE) Then
            '================================================================
            Me.GroupBoxServiziEnterprise.Enabled = True

            '================================================================
            If (Me.SwAutorizzazionePerServiziEnterpriseEreditata_internal = False) Then
                '---------------------------------------------------------------------
                Me.PictureBoxAutorizzatoPerServiziEnterpriseNonEreditato.Visible = True
                ' Disabled and unticked together, so this box's Sw property returns False, and the
                ' self-service test below, which needs both Enabled and Checked, fails.
                Me.CheckBoxAutorizzatoPerServiziEnterprise.Enabled = False
                ' Setting Checked here raises CheckedChanged. The loading flag set at the top of
                ' this method makes the handler skip both the modified event and a nested call.
                Me.CheckBoxAutorizzatoPerServiziEnterprise.Checked = False
                '---------------------------------------------------------------------
            Else
                '---------------------------------------------------------------------
                Me.PictureBoxAutorizzatoPerServiziEnterpriseNonEreditato.Visible = False
                ' Inherited boxes are enabled with their tick left as it is. A tick cleared
                ' earlier while the flag was False is not restored.
                Me.CheckBoxAutorizzatoPerServiziEnterprise.Enabled = True
                '---------------------------------------------------------------------
            End If

            '================================================================
            If (Me.SwAutorizzazionePerServiziEnterpriseConsentiAperturaSelfServiceEreditata_internal = False) Then
                '---------------------------------------------------------------------
                Me.PictureBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfServiceNonEreditato.Visible = True
                ' A False flag locks self-service here regardless of the main box. The all-users
                ' test below then sees it disabled and unticked and locks all-users as well.
                Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService.Enabled = False
                ' Unticked as well as disabled, so a tick cannot survive on a box whose own flag
                ' is False, unlike a box locked only by its parent.
                Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService.Checked = False
                '---------------------------------------------------------------------
            Else
                '---------------------------------------------------------------------
                Me.PictureBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfServiceNonEreditato.Visible = False
                ' The self-service box is enabled only while the main enterprise box is both
                ' enabled and ticked. Its Checked is left alone, so a tick survives while it is
                ' locked and shows again when the main box is re-ticked. This block reads the main
                ' box's state, so it has to stay after the block above.
                If ((Me.CheckBoxAutorizzatoPerServiziEnterprise.Enabled = True) And (Me.CheckBoxAutorizzatoPerServiziEnterprise.Checked = True)) Then
                    ' Example with all flags True: the main box is ticked, so this sets Enabled
                    ' True. When the user unticks the main box, the handler re-runs this method
                    ' and self-service becomes disabled.
                    Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService.Enabled = True
                Else
                    ' Disabled but not unticked.
                    ' SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService then returns
                    ' False through its Enabled test.
                    Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService.Enabled = False
                End If
                '---------------------------------------------------------------------
            End If

            '================================================================
            If (Me.SwAutorizzazionePerServiziEnterpriseConsentiAperturaAllUsersEreditata_internal = False) Then
                '---------------------------------------------------------------------
                Me.PictureBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsersNonEreditato.Visible = True
                ' A False flag locks all-users here, even when self-service is enabled and ticked.
                Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers.Enabled = False
                Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers.Checked = False
                '---------------------------------------------------------------------
            Else
                '---------------------------------------------------------------------
                Me.PictureBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsersNonEreditato.Visible = False
                ' All-users depends on the self-service box's effective state, which already folds
                ' in the main box. Unticking the main enterprise box therefore locks both
                ' dependent boxes in one pass.
                If ((Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService.Enabled = True) And (Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService.Checked = True)) Then
                    ' Enabled only through an unbroken chain: main enterprise box enabled and
                    ' ticked, then self-service enabled and ticked. Any break in the chain lands
                    ' in the Else branch.
                    Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers.Enabled = True
                Else
                    ' Disabled with its tick kept, so
                    ' SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers returns False
                    ' until the chain is restored.
                    Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers.Enabled = False
                End If
                '---------------------------------------------------------------------
            End If

        Else
            '================================================================
            Me.GroupBoxServiziEnterprise.Enabled = False

        End If

        '################################################################################################
        '################################################################################################
        '################################################################################################
        If (Me.SwAutorizzazionePerPostazioniEreditata_internal = False) Then
            '================================================================
            Me.PictureBoxAutorizzatoPerPostazioniNonEreditato.Visible = True
            ' The workstation box has no parent box, so its flag alone decides Enabled. The
            ' configuration plays no part, because this group lies outside the ENTERPRISE test.
            Me.CheckBoxAutorizzatoPerPostazioni.Enabled = False
            ' Clearing the tick makes the workstation side of the self-service and list-button
            ' tests below evaluate False.
            Me.CheckBoxAutorizzatoPerPostazioni.Checked = False
            '================================================================
        Else
            '================================================================
            Me.PictureBoxAutorizzatoPerPostazioniNonEreditato.Visible = False
            ' Enabled from the flag alone. If the whole panel is disabled, Enabled still reads
            ' False through the parent, and every dependent test below fails with it.
            Me.CheckBoxAutorizzatoPerPostazioni.Enabled = True
            '================================================================
        End If

        '================================================================
        If (Me.SwAutorizzazionePerPostazioniOggettiHardwareContenutiEreditata_internal = False) Then
            '---------------------------------------------------------------------
            Me.PictureBoxAutorizzatoPerPostazioniOggettiHardwareContenutiNonEreditato.Visible = True
            ' The contained-hardware box does not depend on the main workstation box. It is
            ' enabled whenever it is inherited, so it can be ticked while workstations are
            ' unticked.
            Me.CheckBoxAutorizzatoPerPostazioniOggettiHardwareContenuti.Enabled = False
            ' Unticking the locked contained-hardware box removes it as the second route in the
            ' workstation self-service test below.
            Me.CheckBoxAutorizzatoPerPostazioniOggettiHardwareContenuti.Checked = False
            '---------------------------------------------------------------------
        Else
            '---------------------------------------------------------------------
            Me.PictureBoxAutorizzatoPerPostazioniOggettiHardwareContenutiNonEreditato.Visible = False
            ' Enabled by its flag alone, so it can serve as the second route even when the
            ' workstation box is locked.
            Me.CheckBoxAutorizzatoPerPostazioniOggettiHardwareContenuti.Enabled = True
            '---------------------------------------------------------------------
        End If

        '================================================================
        If (Me.SwAutorizzazionePerPostazioniConsentiAperturaSelfServiceEreditata_internal = False) Then
            '---------------------------------------------------------------------
            Me.PictureBoxAutorizzatoPerPostazioniConsentiAperturaSelfServiceNonEreditato.Visible = True
            ' Locked unticked regardless of both workstation boxes.
            Me.CheckBoxAutorizzatoPerPostazioniConsentiAperturaSelfService.Enabled = False
            Me.CheckBoxAutorizzatoPerPostazioniConsentiAperturaSelfService.Checked = False
            '---------------------------------------------------------------------
        Else
            '---------------------------------------------------------------------
            Me.PictureBoxAutorizzatoPerPostazioniConsentiAperturaSelfServiceNonEreditato.Visible = False
            ' Workstation self-service needs either the workstation box or the contained-hardware
            ' box to be enabled and ticked. Example: workstations unticked and contained hardware
            ' ticked leaves self-service enabled.
            If ((Me.CheckBoxAutorizzatoPerPostazioni.Enabled = True) And (Me.CheckBoxAutorizzatoPerPostazioni.Checked = True)) _
                Or ((Me.CheckBoxAutorizzatoPerPostazioniOggettiHardwareContenuti.Enabled = True) And (Me.CheckBoxAutorizzatoPerPostazioniOggettiHardwareContenuti.Checked = True)) Then
                ' Example: the workstation box is locked by its flag and contained hardware is
                ' enabled and ticked. The left side is False and the right side True, so
                ' self-service is enabled.
                Me.CheckBoxAutorizzatoPerPostazioniConsentiAperturaSelfService.Enabled = True
            Else
                ' Reached when neither workstation box is both enabled and ticked. The
                ' self-service tick is kept, but its Sw property returns False.
                Me.CheckBoxAutorizzatoPerPostazioniConsentiAperturaSelfService.Enabled = False
            End If
            '---------------------------------------------------------------------
        End If

        '################################################################################################
        '################################################################################################
        '################################################################################################
        If (Me.SwAutorizzazionePerOggettiHardwareEreditata_internal = False) Then
            '================================================================
            Me.PictureBoxAutorizzatoPerOggettiHardwareNonEreditato.Visible = True
            ' Like the workstation box, the hardware box has no parent box, so its flag alone
            ' decides Enabled.
            Me.CheckBoxAutorizzatoPerOggettiHardware.Enabled = False
            ' Once this box is unticked, hardware self-service and both hardware list buttons fail
            ' their enabled-and-ticked tests later in this pass.
            Me.CheckBoxAutorizzatoPerOggettiHardware.Checked = False
            '================================================================
        Else
            '================================================================
            Me.PictureBoxAutorizzatoPerOggettiHardwareNonEreditato.Visible = False
            Me.CheckBoxAutorizzatoPerOggettiHardware.Enabled = True
            '================================================================
        End If

        '================================================================
        If (Me.SwAutorizzazionePerOggettiHardwareConsentiAperturaSelfServiceEreditata_internal = False) Then
            '---------------------------------------------------------------------
            Me.PictureBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfServiceNonEreditato.Visible = True
            ' Locked unticked whatever the hardware box shows.
            Me.CheckBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfService.Enabled = False
            Me.CheckBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfService.Checked = False
            '---------------------------------------------------------------------
        Else
            '---------------------------------------------------------------------
            Me.PictureBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfServiceNonEreditato.Visible = False
            ' Hardware self-service follows only the hardware box above, with the same
            ' enabled-and-ticked test.
            If ((Me.CheckBoxAutorizzatoPerOggettiHardware.Enabled = True) And (Me.CheckBoxAutorizzatoPerOggettiHardware.Checked = True)) Then
                ' Example: hardware flag True and box ticked, self-service flag True, so this box
                ' is enabled. If the user unticks hardware, the next pass disables it.
                Me.CheckBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfService.Enabled = True
            Else
                ' Disabled with its tick kept, so its Sw property returns False while the hardware
                ' box is off.
                Me.CheckBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfService.Enabled = False
            End If
            '================================================================
        End If

        '################################################################################################
        '################################################################################################
        '################################################################################################
        If ((Me.TipoAzioneControllo_inherited = TipoAzioneControllo.CREA_LIVELLO_1) Or (Me.TipoAzioneControllo_inherited = TipoAzioneControllo.CREA_LIVELLO_2) Or (Me.TipoAzioneControllo_inherited = TipoAzioneControllo.CREA_LIVELLO_3)) Then
            '---------------------------------------------------------------------
            Me.ButtonListaServiziEnterpriseAutorizzati.Enabled = False
            ' In any create action every list button stays disabled, whatever the boxes show. In
            ' every other action, read-only view included, the buttons follow the boxes below.
            Me.ButtonListaTipiPostazioneAutorizzati.Enabled = False
            Me.ButtonListaPostazioniAutorizzate.Enabled = False
            Me.ButtonListaTipiHardwareAutorizzati.Enabled = False
            Me.ButtonListaOggettiHardwareAutorizzati.Enabled = False

            '---------------------------------------------------------------------
        Else
            '---------------------------------------------------------------------
            If (Me.ConfigurazioneLanleRix_inherited = LanleRix.StoredProcedures.ConfigurazioneLanleRix.ENTERPRISE) Then
                ' Outside the SistemaInformativoAziendale configuration the enterprise button's
                ' own Enabled is not touched. The disabled group box around it keeps it from being
                ' clicked.
                If ((Me.CheckBoxAutorizzatoPerServiziEnterprise.Enabled = True) And (Me.CheckBoxAutorizzatoPerServiziEnterprise.Checked = True)) Then
                    ' The enterprise list button follows the main enterprise box only, not its
                    ' self-service or all-users boxes.
                    Me.ButtonListaServiziEnterpriseAutorizzati.Enabled = True
                Else
                    Me.ButtonListaServiziEnterpriseAutorizzati.Enabled = False
                End If
            End If
            ' Both workstation lists are enabled when either workstation box is enabled and
            ' ticked, the same rule as for workstation self-service.
            If ((Me.CheckBoxAutorizzatoPerPostazioni.Enabled = True) And (Me.CheckBoxAutorizzatoPerPostazioni.Checked = True)) _
                Or ((Me.CheckBoxAutorizzatoPerPostazioniOggettiHardwareContenuti.Enabled = True) And (Me.CheckBoxAutorizzatoPerPostazioniOggettiHardwareContenuti.Checked = True)) Then
                ' Example: workstation box unticked and contained hardware ticked. Both
                ' workstation lists are enabled, matching the workstation self-service result
                ' earlier in this pass.
                Me.ButtonListaTipiPostazioneAutorizzati.Enabled = True
                Me.ButtonListaPostazioniAutorizzate.Enabled = True
            Else
                ' Both workstation buttons get the same value in every branch, so after this
                ' method they are always in the same state.
                Me.ButtonListaTipiPostazioneAutorizzati.Enabled = False
                Me.ButtonListaPostazioniAutorizzate.Enabled = False
            End If
            ' Both hardware lists follow the hardware box alone.
            If ((Me.CheckBoxAutorizzatoPerOggettiHardware.Enabled = True) And (Me.CheckBoxAutorizzatoPerOggettiHardware.Checked = True)) Then
                ' Both hardware list buttons follow the hardware box alone. Hardware self-service
                ' plays no part in this test.
                Me.ButtonListaTipiHardwareAutorizzati.Enabled = True
                Me.ButtonListaOggettiHardwareAutorizzati.Enabled = True
            Else
                Me.ButtonListaTipiHardwareAutorizzati.Enabled = False
                Me.ButtonListaOggettiHardwareAutorizzati.Enabled = False
            End If

            '---------------------------------------------------------------------
        End If

        '################################################################################################
        Me.SwControlloInCaricamento_internal = False

    End Sub

    '#####################################################################################################################################
    '#####################################################################################################################################
    '#####################################################################################################################################
    Private Sub ControlloTipoProblemaSupportoInterno350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '############################################################################################################################
        GlobalizzaControlli()

        '############################################################################################################################
        Me.CheckBoxAutorizzatoPerServiziEnterprise.BackColor = System.Drawing.Color.Transparent
        ' With the line above, these replace the designer background of 255,128,128 with
        ' Transparent at Load, so that colour only shows in the designer.
        Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService.BackColor = System.Drawing.Color.Transparent
        Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers.BackColor = System.Drawing.Color.Transparent
        Me.CheckBoxAutorizzatoPerPostazioni.BackColor = System.Drawing.Color.Transparent
        Me.CheckBoxAutorizzatoPerPostazioniOggettiHardwareContenuti.BackColor = System.Drawing.Color.Transparent
        Me.CheckBoxAutorizzatoPerPostazioniConsentiAperturaSelfService.BackColor = System.Drawing.Color.Transparent
        Me.CheckBoxAutorizzatoPerOggettiHardware.BackColor = System.Drawing.Color.Transparent
        ' Only the eight boxes are made Transparent here. The icons and list buttons keep their
        ' designer colours.
        Me.CheckBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfService.BackColor = System.Drawing.Color.Transparent

        '#################################################################
        Dim IndiceTab As Integer = 0
        ' Tab order is rebuilt at Load from one running count, replacing the designer values. The
        ' enterprise group box takes 0 and its contents 1 to 4. Workstations take 5, then 6 to 10.
        ' Hardware takes 11, then 12 to 15. TabIndex is ordered within each container, so the
        ' count only needs to rise. The icons are not numbered here and keep TabStop False.
        Me.GroupBoxServiziEnterprise.TabIndex = IndiceTab : IndiceTab = IndiceTab + 1
        ' Each line assigns the index and then increments it, so inserting a control into this
        ' sequence shifts every later index by one.
        Me.CheckBoxAutorizzatoPerServiziEnterprise.TabIndex = IndiceTab : IndiceTab = IndiceTab + 1
        Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService.TabIndex = IndiceTab : IndiceTab = IndiceTab + 1
        Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers.TabIndex = IndiceTab : IndiceTab = IndiceTab + 1
        Me.ButtonListaServiziEnterpriseAutorizzati.TabIndex = IndiceTab : IndiceTab = IndiceTab + 1

        Me.GroupBoxPostazioni.TabIndex = IndiceTab : IndiceTab = IndiceTab + 1
        Me.CheckBoxAutorizzatoPerPostazioni.TabIndex = IndiceTab : IndiceTab = IndiceTab + 1
        Me.CheckBoxAutorizzatoPerPostazioniOggettiHardwareContenuti.TabIndex = IndiceTab : IndiceTab = IndiceTab + 1
        Me.CheckBoxAutorizzatoPerPostazioniConsentiAperturaSelfService.TabIndex = IndiceTab : IndiceTab = IndiceTab + 1
        Me.ButtonListaTipiPostazioneAutorizzati.TabIndex = IndiceTab : IndiceTab = IndiceTab + 1
        Me.ButtonListaPostazioniAutorizzate.TabIndex = IndiceTab : IndiceTab = IndiceTab + 1

        Me.GroupBoxOggettiHardware.TabIndex = IndiceTab : IndiceTab = IndiceTab + 1
        Me.CheckBoxAutorizzatoPerOggettiHardware.TabIndex = IndiceTab : IndiceTab = IndiceTab + 1
        Me.CheckBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfService.TabIndex = IndiceTab : IndiceTab = IndiceTab + 1
        Me.ButtonListaTipiHardwareAutorizzati.TabIndex = IndiceTab : IndiceTab = IndiceTab + 1
        ' The last line skips the increment because nothing follows it.
        Me.ButtonListaOggettiHardwareAutorizzati.TabIndex = IndiceTab

    End Sub
    '#####################################################################################################################################
    '#####################################################################################################################################
    '#####################################################################################################################################
    Private Sub CheckBoxUtilizzabileSenzaPianoOperativo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        '#################################################################
        If (Me.SwControlloInCaricamento_internal = False) Then
            EseguiEventoClasseBaseValoriModificati()
            ControllaStatoCheckbox()
        End If

    End Sub
    '#####################################################################################################################################
    '#####################################################################################################################################
    '#####################################################################################################################################
    Private Sub CheckBoxAutorizzatoPerServiziEnterprise_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAutorizzatoPerServiziEnterprise.CheckedChanged

        '#################################################################
        If (Me.SwControlloInCaricamento_internal = False) Then
            ' The loading flag keeps this handler quiet while ControllaStatoCheckbox or
            ' RenderizzaControllo changes boxes. For a user change the modified event is raised
            ' first, then the lock rules are reapplied.
            EseguiEventoClasseBaseValoriModificati()
            ' ControllaStatoCheckbox sets the loading flag itself, so the Checked changes it makes
            ' on other boxes do not call back into their handlers. It clears the flag on exit,
            ' ready for the next user change.
            ControllaStatoCheckbox()
        End If

    End Sub
    '#####################################################################################################################################
    '#####################################################################################################################################
    '#####################################################################################################################################
    Private Sub CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService.CheckedChanged

        '#################################################################
        If (Me.SwControlloInCaricamento_internal = False) Then
            ' Unticking self-service locks the all-users box on the pass that follows.
            EseguiEventoClasseBaseValoriModificati()
            ' This pass leaves the enterprise list button as it was, because that button follows
            ' the main enterprise box alone.
            ControllaStatoCheckbox()
        End If

    End Sub
    '#####################################################################################################################################
    '#####################################################################################################################################
    '#####################################################################################################################################
    Private Sub CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers.CheckedChanged

        '#################################################################
        If (Me.SwControlloInCaricamento_internal = False) Then
            ' The enterprise all-users box has no dependent box or button in
            ' ControllaStatoCheckbox, so the pass changes no other control. The modified event is
            ' what matters here.
            EseguiEventoClasseBaseValoriModificati()
            ControllaStatoCheckbox()
        End If

    End Sub
    '#####################################################################################################################################
    '#####################################################################################################################################
    '#####################################################################################################################################
    Private Sub ButtonListaServiziEnterpriseAutorizzati_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonListaServiziEnterpriseAutorizzati.Click

        '#################################################################
        Dim FormListaServizi As New FormListaServiziEnterpriseAutorizzati
        ' Passes the panel's connection settings, organisation and the three problem-type
        ' identifiers. Nothing on this panel is read back or refreshed after the call.
        FormListaServizi.ShowDialogConDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited,
                                           Me.SIDOrganizzazione_inherited,
                                           Me.SIDTipoProblema1_inherited, Me.SIDTipoProblema2_inherited, Me.SIDTipoProblema3_inherited)

    End Sub
    '#####################################################################################################################################
    '#####################################################################################################################################
    '#####################################################################################################################################
    Private Sub CheckBoxAutorizzatoPerPostazioni_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAutorizzatoPerPostazioni.CheckedChanged

        '#################################################################
        If (Me.SwControlloInCaricamento_internal = False) Then
            ' Unticking this box also locks workstation self-service and both workstation lists,
            ' unless contained hardware stays ticked.
            EseguiEventoClasseBaseValoriModificati()
            ' Re-ticking this box re-enables workstation self-service. Its earlier tick shows
            ' again, because a lock by a parent never clears it.
            ControllaStatoCheckbox()
        End If

    End Sub
    '#####################################################################################################################################
    '#####################################################################################################################################
    '#####################################################################################################################################
    Private Sub CheckBoxAutorizzatoPerPostazioniOggettiHardwareContenuti_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAutorizzatoPerPostazioniOggettiHardwareContenuti.CheckedChanged

        '#################################################################
        If (Me.SwControlloInCaricamento_internal = False) Then
            ' Ticking contained hardware while the workstation box is unticked enables workstation
            ' self-service and, outside create actions, both workstation list buttons.
            EseguiEventoClasseBaseValoriModificati()
            ControllaStatoCheckbox()
        End If

    End Sub
    '#####################################################################################################################################
    '#####################################################################################################################################
    '#####################################################################################################################################
    Private Sub CheckBoxAutorizzatoPerPostazioniConsentiAperturaSelfService_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAutorizzatoPerPostazioniConsentiAperturaSelfService.CheckedChanged

        '#################################################################
        If (Me.SwControlloInCaricamento_internal = False) Then
            EseguiEventoClasseBaseValoriModificati()
            ' Workstation self-service has no dependants, so the pass re-evaluates the rules
            ' without changing any other control.
            ControllaStatoCheckbox()
        End If

    End Sub
    '#####################################################################################################################################
    '#####################################################################################################################################
    '#####################################################################################################################################
    Private Sub CheckBoxAutorizzatoPerPostazioniConsentiAperturaAllUsers_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        '#################################################################
        If (Me.SwControlloInCaricamento_internal = False) Then
            EseguiEventoClasseBaseValoriModificati()
            ControllaStatoCheckbox()
        End If
    End Sub
    '#####################################################################################################################################
    '#####################################################################################################################################
    '#####################################################################################################################################
    Private Sub ButtonListaTipiPostazioneAutorizzati_Click(sender As Object, e As EventArgs) Handles ButtonListaTipiPostazioneAutorizzati.Click

        '#################################################################
        Dim FormListaTipiPostazione As New FormListaTipiPostazioneAutorizzati
        ' A new form is created on each click and gets the same seven values as the enterprise
        ' list. The button is clickable only outside create actions, with a workstation box
        ' enabled and ticked.
        FormListaTipiPostazione.ShowDialogConDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited,
                                                  Me.SIDOrganizzazione_inherited,
                                                  Me.SIDTipoProblema1_inherited, Me.SIDTipoProblema2_inherited, Me.SIDTipoProblema3_inherited)
    End Sub
    '#####################################################################################################################################
    '#####################################################################################################################################
    '#####################################################################################################################################
    Private Sub ButtonListaPostazioniAutorizzate_Click(sender As Object, e As EventArgs) Handles ButtonListaPostazioniAutorizzate.Click

        '#################################################################
        Dim FormListaPostazioni As New FormListaPostazioniAutorizzate
        ' Takes the same arguments as the workstation-type list. This button shares that list's
        ' Enabled rule, so the two become clickable together.
        FormListaPostazioni.ShowDialogConDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited,
                                                  Me.SIDOrganizzazione_inherited,
                                                  Me.SIDTipoProblema1_inherited, Me.SIDTipoProblema2_inherited, Me.SIDTipoProblema3_inherited)
    End Sub
    '#####################################################################################################################################
    '#####################################################################################################################################
    '#####################################################################################################################################
    Private Sub CheckBoxAutorizzatoPerOggettiHardware_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxAutorizzatoPerOggettiHardware.CheckedChanged

        '#################################################################
        If (Me.SwControlloInCaricamento_internal = False) Then
            ' Unticking this box locks hardware self-service and, outside create actions, both
            ' hardware list buttons.
            EseguiEventoClasseBaseValoriModificati()
            ControllaStatoCheckbox()
        End If

    End Sub
    '#####################################################################################################################################
    '#####################################################################################################################################
    '#####################################################################################################################################
    Private Sub CheckBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfService_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfService.CheckedChanged

        '#################################################################
        If (Me.SwControlloInCaricamento_internal = False) Then
            EseguiEventoClasseBaseValoriModificati()
            ' No box or button depends on hardware self-service, so only the modified event
            ' changes anything here.
            ControllaStatoCheckbox()
        End If

    End Sub
    '#####################################################################################################################################
    '#####################################################################################################################################
    '#####################################################################################################################################
    Private Sub CheckBoxAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers_CheckedChanged(sender As Object, e As EventArgs)

        '#################################################################
        If (Me.SwControlloInCaricamento_internal = False) Then
            EseguiEventoClasseBaseValoriModificati()
            ControllaStatoCheckbox()
        End If

    End Sub
    '#####################################################################################################################################
    '#####################################################################################################################################
    '#####################################################################################################################################
    Private Sub ButtonListaTipiHardwareAutorizzati_Click(sender As Object, e As EventArgs) Handles ButtonListaTipiHardwareAutorizzati.Click

        '#################################################################
        Dim FormListaTipiHardware As New FormAlberoTipiHardwareAutorizzati
        ' Hardware types open in FormAlberoTipiHardwareAutorizzati, with the same arguments as the
        ' other lists.
        FormListaTipiHardware.ShowDialogConDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited,
                                                  Me.SIDOrganizzazione_inherited,
                                                  Me.SIDTipoProblema1_inherited, Me.SIDTipoProblema2_inherited, Me.SIDTipoProblema3_inherited)
    End Sub
    '#####################################################################################################################################
    '#####################################################################################################################################
    '#####################################################################################################################################
    Private Sub ButtonListaOggettiHardwareAutorizzati_Click(sender As Object, e As EventArgs) Handles ButtonListaOggettiHardwareAutorizzati.Click

        '#################################################################
        Dim FormListaOggetti As New FormListaOggettiHardwareAutorizzati
        ' Clickable only outside create actions with the hardware box enabled and ticked. None of
        ' the panel's ticks are passed, only connection, organisation and problem-type
        ' identifiers.
        FormListaOggetti.ShowDialogConDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited,
                                                  Me.SIDOrganizzazione_inherited,
                                                  Me.SIDTipoProblema1_inherited, Me.SIDTipoProblema2_inherited, Me.SIDTipoProblema3_inherited)
    End Sub
    '#####################################################################################################################################
    '#####################################################################################################################################
    '#####################################################################################################################################
    Public ReadOnly Property SwAutorizzatoPerServiziEnterprise() As Boolean
        Get
            ' Enabled reads False when the box is disabled and also when any parent is, the group
            ' box or this panel included. So this returns False for a non-inherited box, and for
            ' the whole enterprise group outside the SistemaInformativoAziendale configuration,
            ' whatever Checked says. Callers should read these properties, not the boxes.
            If (Me.CheckBoxAutorizzatoPerServiziEnterprise.Enabled = True) Then
                '------------------------------------------------------------------
                Return Me.CheckBoxAutorizzatoPerServiziEnterprise.Checked
                '------------------------------------------------------------------
            Else
                '------------------------------------------------------------------
                Return False
                '------------------------------------------------------------------
            End If
        End Get
    End Property
    '#####################################################################################################################################
    '#####################################################################################################################################
    '#####################################################################################################################################
    Public ReadOnly Property SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService() As Boolean
        Get
            ' True only when the self-service box is inherited, the main enterprise box is enabled
            ' and ticked, and this box is itself ticked. Example: main box unticked and
            ' self-service still ticked from an earlier edit gives False here.
            If (Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService.Enabled = True) Then
                '------------------------------------------------------------------
                Return Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService.Checked
                '------------------------------------------------------------------
            Else
                '------------------------------------------------------------------
                Return False
                '------------------------------------------------------------------
            End If
        End Get
    End Property
    '#####################################################################################################################################
    '#####################################################################################################################################
    '#####################################################################################################################################
    Public ReadOnly Property SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers() As Boolean
        Get
            ' The all-users box is enabled only through the self-service one. So this is True only
            ' when all three enterprise boxes are inherited, enabled and ticked.
            If (Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers.Enabled = True) Then
                '------------------------------------------------------------------
                Return Me.CheckBoxAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers.Checked
                '------------------------------------------------------------------
            Else
                '------------------------------------------------------------------
                Return False
                '------------------------------------------------------------------
            End If
        End Get
    End Property
    '#####################################################################################################################################
    '#####################################################################################################################################
    '#####################################################################################################################################
    Public ReadOnly Property SwAutorizzatoPerPostazioni() As Boolean
        Get
            ' False when the workstation flag is False, because the box is then disabled.
            ' Otherwise it returns the tick as it stands, independent of any other box.
            If (Me.CheckBoxAutorizzatoPerPostazioni.Enabled = True) Then
                '------------------------------------------------------------------
                Return Me.CheckBoxAutorizzatoPerPostazioni.Checked
                '------------------------------------------------------------------
            Else
                '------------------------------------------------------------------
                Return False
                '------------------------------------------------------------------
            End If
        End Get
    End Property
    '#####################################################################################################################################
    '#####################################################################################################################################
    '#####################################################################################################################################
    Public ReadOnly Property SwAutorizzatoPerPostazioniOggettiHardwareContenuti() As Boolean
        Get
            ' Independent of the workstation box: True whenever its flag is True and it is ticked,
            ' even with workstations unticked.
            If (Me.CheckBoxAutorizzatoPerPostazioniOggettiHardwareContenuti.Enabled = True) Then
                '------------------------------------------------------------------
                Return Me.CheckBoxAutorizzatoPerPostazioniOggettiHardwareContenuti.Checked
                '------------------------------------------------------------------
            Else
                '------------------------------------------------------------------
                Return False
                '------------------------------------------------------------------
            End If
        End Get
    End Property
    '#####################################################################################################################################
    '#####################################################################################################################################
    '#####################################################################################################################################
    Public ReadOnly Property SwAutorizzatoPerPostazioniConsentiAperturaSelfService() As Boolean
        Get
            ' True when the self-service box is inherited and ticked, and either the workstation
            ' box or the contained-hardware box is enabled and ticked.
            If (Me.CheckBoxAutorizzatoPerPostazioniConsentiAperturaSelfService.Enabled = True) Then
                '------------------------------------------------------------------
                Return Me.CheckBoxAutorizzatoPerPostazioniConsentiAperturaSelfService.Checked
                '------------------------------------------------------------------
            Else
                '------------------------------------------------------------------
                Return False
                '------------------------------------------------------------------
            End If
        End Get
    End Property
    '#####################################################################################################################################
    '#####################################################################################################################################
    '#####################################################################################################################################
    Public ReadOnly Property SwAutorizzatoPerOggettiHardware() As Boolean
        Get
            ' Depends only on its flag and tick. Hardware self-service and the hardware list
            ' buttons depend on this box, but this value never depends on them.
            If (Me.CheckBoxAutorizzatoPerOggettiHardware.Enabled = True) Then
                '------------------------------------------------------------------
                Return Me.CheckBoxAutorizzatoPerOggettiHardware.Checked
                '------------------------------------------------------------------
            Else
                '------------------------------------------------------------------
                Return False
                '------------------------------------------------------------------
            End If
        End Get
    End Property
    '#####################################################################################################################################
    '#####################################################################################################################################
    '#####################################################################################################################################
    Public ReadOnly Property SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService() As Boolean
        Get
            ' True only when hardware self-service is inherited and ticked and the hardware box is
            ' enabled and ticked. A tick left on while the hardware box is unticked reads False.
            If (Me.CheckBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfService.Enabled = True) Then
                '------------------------------------------------------------------
                Return Me.CheckBoxAutorizzatoPerOggettiHardwareConsentiAperturaSelfService.Checked
                '------------------------------------------------------------------
            Else
                '------------------------------------------------------------------
                Return False
                '------------------------------------------------------------------
            End If
        End Get
    End Property
    '#####################################################################################################################################
    '#####################################################################################################################################
    '#####################################################################################################################################

End Class
