' Builds the action drop-downs for four installable connectors and drives the two-step wizard that
' applies the chosen actions. For each connector, an Imposta method rebuilds a combo of
' ImageControlItem entries. Each entry carries a TipoAzione in its Tag, and the entries offered
' depend on the installed flag, the local and network versions, and, for the web and portal
' connectors, an OS level check and an IIS check. StringaVersione formats every version label. The
' Avanti and Indietro handlers step StatoInstallazione_internal between the start page and the
' license page. Before a run they count the selected tags through
' EnumeraAzioniDaCompiere_internal, then call InstallaRimuoviPacchetti and
' CaricaPacchettiInstallati. The counting reads SelectedItem from all four combos, so each combo
' must have been filled first.
Imports LanleRix.ImageControls
Imports System.ServiceProcess
Imports LanleRix.StoredProcedures

Partial Public Class FormGestioneConnettoriLegacy
    Inherits System.Windows.Forms.Form

#Region "Funzioni - Gestione dell'UI"
    ''' <summary>
    ''' Rebuilds the web connector combo from SwLanleRixWebConnectorInstallato_internal,
    ''' CercaSistemaOperativo, CercaIIS and the local and network versions. Every branch ends by
    ''' setting SelectedIndex, so later code can read SelectedItem without hitting an empty
    ''' selection. The branch also decides whether the combo is enabled and whether
    ''' ButtonWebConnectorRapporto is shown.
    ''' </summary>
    Public Sub ImpostaComboBoxWebConnector()
        ' New item objects are created on each call, so repeated calls never share entries with a
        ' previous fill of the combo.
        Dim NuovoElemento As New ImageControlItem

        Dim NuovoElementoInstalla As New ImageControlItem
        Dim NuovoElementoInstallazioneErrore As New ImageControlItem
        Dim NuovoElementoUpgrade As New ImageControlItem
        Dim NuovoElementoNonModificabile As New ImageControlItem
        Dim NuovoElementoRimuovi As New ImageControlItem
        Dim Posizione As Integer = 0

        ' The combo is cleared first so that calling this method again replaces the entries
        ' instead of adding duplicates.
        ImageComboBoxAzioneWebConnector.Items.Clear()

        ' Only the Tag is read when actions are counted. This "no action" entry, the "already
        ' installed" entry and the "not installable" entry all carry TipoAzione.Nessuna, so
        ' selecting any of them schedules nothing.
        NuovoElemento.Tag = TipoAzione.Nessuna
        NuovoElemento.Image = ImageListCombo.Images.Item("Nessuna")
        NuovoElemento.Text = My.Resources.Nessuna_azione

        NuovoElementoRimuovi.Tag = TipoAzione.Rimuovi
        NuovoElementoRimuovi.Image = ImageListCombo.Images.Item("Rimuovi")

        NuovoElementoInstalla.Tag = TipoAzione.Installa
        NuovoElementoInstalla.Image = ImageListCombo.Images.Item("Installa")

        NuovoElementoUpgrade.Tag = TipoAzione.Aggiorna
        NuovoElementoUpgrade.Image = ImageListCombo.Images.Item("Aggiorna")

        NuovoElementoNonModificabile.Tag = TipoAzione.Nessuna
        NuovoElementoNonModificabile.Image = ImageListCombo.Images.Item("Nessuna")

        ' The error entry differs from the other Nessuna entries only by its "Errore" image and
        ' its text. It is always the single item in a disabled combo.
        NuovoElementoInstallazioneErrore.Tag = TipoAzione.Nessuna
        NuovoElementoInstallazioneErrore.Image = ImageListCombo.Images.Item("Errore")

        ' Enabled is reset to True before branching. A combo disabled by an earlier call becomes
        ' usable again unless the branch below disables it once more.
        ImageComboBoxAzioneWebConnector.Enabled = True

        ' The not-installed path can offer only "no action" or "install". Upgrade and remove items
        ' are never added here.
        If SwLanleRixWebConnectorInstallato_internal = False Then
            ' Qui entro nel caso di una installazione da capo di LanleRix
            If CercaSistemaOperativo() >= 10 Then
                ' Installing needs both an OS level of at least 10, as returned by
                ' CercaSistemaOperativo, and IIS. Failing either check gives the disabled "not
                ' installable" combo with the report button shown.
                If CercaIIS() = False Then
                    ' Qui entro se il sistema operativo non supporta l'installazione del WebConnector
                    ImageComboBoxAzioneWebConnector.Enabled = False

                    ButtonWebConnectorRapporto.Visible = True
                    NuovoElementoInstallazioneErrore.Text = My.Resources.Non_installabile
                    ' Items.Add returns the index of the new entry. Here it is 0, because the list
                    ' was just cleared and this is its only entry.
                    Posizione = ImageComboBoxAzioneWebConnector.Items.Add(NuovoElementoInstallazioneErrore)
                    ImageComboBoxAzioneWebConnector.SelectedIndex = Posizione
                Else
                    ' Qui entro se il sistema operativo supporta l'installazione del WebConnector
                    ButtonWebConnectorRapporto.Visible = False
                    Posizione = ImageComboBoxAzioneWebConnector.Items.Add(NuovoElemento)

                    ' An install entry is offered only when a network package file name is known.
                    ' Microsoft.VisualBasic Trim turns Nothing into an empty string, so a blank or
                    ' unset name leaves just the "no action" entry.
                    If Trim(NomeFileLanleRixWebConnectorInRete_internal) <> "" Then
                        ' The + joins two strings, and & then appends the version text built by
                        ' StringaVersione, giving a label such as "Installa 3.2.6".
                        NuovoElementoInstalla.Text = My.Resources.Installa + " " & StringaVersione(Prodotto.LanleRixWebConnector, VersioneLanleRixWebConnectorInRete_internal)
                        ImageComboBoxAzioneWebConnector.Items.Add(NuovoElementoInstalla)
                    Else
                        '' Qui non dovrebbe accedere mai sulla macchina del programmatore ...
                    End If

                    ' Posizione still holds the index of the "no action" entry, because the Add
                    ' return value for the install entry was not stored. A fresh install therefore
                    ' starts with no action preselected, and the user must pick "install"
                    ' explicitly.
                    ImageComboBoxAzioneWebConnector.SelectedIndex = Posizione
                End If
            Else
                ' Qui entro solo nel caso di win 2008
                ImageComboBoxAzioneWebConnector.Enabled = False

                ButtonWebConnectorRapporto.Visible = True
                NuovoElementoInstallazioneErrore.Text = My.Resources.Non_installabile
                Posizione = ImageComboBoxAzioneWebConnector.Items.Add(NuovoElementoInstallazioneErrore)
                ImageComboBoxAzioneWebConnector.SelectedIndex = Posizione
            End If


        Else
            '' Qui sono nel caso di un aggiornamento, ma l'aggiornamento è disponibile solo se il WebConnector è stato installato sullo stesso PC
            If CercaSistemaOperativo() >= 10 Then
                ' controllo se è disponibile IIS sulla macchina
                If CercaIIS() = True Then
                    ' Qui ci sono dentro se il sistema operativo è 2012 o superiore e IIS è presente
                    ButtonWebConnectorRapporto.Visible = False

                    ' System.Version defines the < = > operators, so exactly one of the three Case
                    ' arms matches any pair of non-null versions.
                    Select Case VersioneLanleRixWebConnectorLocale_internal
                        Case Is < VersioneLanleRixWebConnectorInRete_internal
                            Posizione = ImageComboBoxAzioneWebConnector.Items.Add(NuovoElemento)

                            If Trim(NomeFileLanleRixWebConnectorInRete_internal) <> "" Then
                                NuovoElementoUpgrade.Text = My.Resources.Aggiorna_a + " " & StringaVersione(Prodotto.LanleRixWebConnector, VersioneLanleRixWebConnectorInRete_internal)
                                ' Posizione is overwritten so that the upgrade entry becomes the
                                ' default. With local 1.2.3 and network 1.3.0 the list is [no
                                ' action 0, upgrade 1, remove 2] and index 1 is selected. With a
                                ' blank file name the list is [no action 0, remove 1] and index 0
                                ' stays selected.
                                Posizione = ImageComboBoxAzioneWebConnector.Items.Add(NuovoElementoUpgrade)
                            End If

                            ' The remove label shows the local version, because that is what would
                            ' be uninstalled, while the upgrade label shows the network version.
                            NuovoElementoRimuovi.Text = My.Resources.Rimuovi + " " & StringaVersione(Prodotto.LanleRixWebConnector, VersioneLanleRixWebConnectorLocale_internal)
                            ImageComboBoxAzioneWebConnector.Items.Add(NuovoElementoRimuovi)
                            ImageComboBoxAzioneWebConnector.SelectedIndex = Posizione
                        Case Is = VersioneLanleRixWebConnectorInRete_internal
                            ' When versions match, the first entry is an informational "already
                            ' installed" item tagged Nessuna in place of the plain "no action"
                            ' item. Selecting it still schedules nothing.
                            NuovoElementoNonModificabile.Text = My.Resources.Già_installato + " (" & StringaVersione(Prodotto.LanleRixWebConnector, VersioneLanleRixWebConnectorInRete_internal) & ")"
                            Posizione = ImageComboBoxAzioneWebConnector.Items.Add(NuovoElementoNonModificabile)
                            NuovoElementoRimuovi.Text = My.Resources.Rimuovi + " " & StringaVersione(Prodotto.LanleRixWebConnector, VersioneLanleRixWebConnectorLocale_internal)
                            ImageComboBoxAzioneWebConnector.Items.Add(NuovoElementoRimuovi)
                            ImageComboBoxAzioneWebConnector.SelectedIndex = Posizione
                        ' A local version newer than the network one gets no install or upgrade
                        ' entry. Only keeping it or removing it is offered.
                        Case Is > VersioneLanleRixWebConnectorInRete_internal
                            '' Qui sono nel caso di downgrade possibile ...
                            Posizione = ImageComboBoxAzioneWebConnector.Items.Add(NuovoElemento)
                            NuovoElementoRimuovi.Text = My.Resources.Rimuovi + " " & StringaVersione(Prodotto.LanleRixWebConnector, VersioneLanleRixWebConnectorLocale_internal)
                            ImageComboBoxAzioneWebConnector.Items.Add(NuovoElementoRimuovi)
                            ImageComboBoxAzioneWebConnector.SelectedIndex = Posizione
                    End Select
                Else
                    ' Installed but IIS not found: the combo stays enabled with "no action"
                    ' preselected, so removal is still possible. This branch does not change
                    ' ButtonWebConnectorRapporto, so the button keeps whatever visibility it had
                    ' before.
                    Posizione = ImageComboBoxAzioneWebConnector.Items.Add(NuovoElemento)
                    NuovoElementoRimuovi.Text = My.Resources.Rimuovi + " " & StringaVersione(Prodotto.LanleRixWebConnector, VersioneLanleRixWebConnectorLocale_internal)
                    ImageComboBoxAzioneWebConnector.Items.Add(NuovoElementoRimuovi)
                    ImageComboBoxAzioneWebConnector.SelectedIndex = Posizione
                End If
            Else
                ' Installed on an OS level below 10: the combo is disabled and holds only the "not
                ' installable" entry, so neither upgrade nor remove can be chosen for this
                ' connector.
                ImageComboBoxAzioneWebConnector.Enabled = False

                ButtonWebConnectorRapporto.Visible = True
                NuovoElementoInstallazioneErrore.Text = My.Resources.Non_installabile
                Posizione = ImageComboBoxAzioneWebConnector.Items.Add(NuovoElementoInstallazioneErrore)
                ImageComboBoxAzioneWebConnector.SelectedIndex = Posizione
            End If
        End If

    End Sub

    ''' <summary>
    ''' Applies the same decision tree as the web connector method to the portal connector. It uses
    ''' the PortalConnector installed flag, file name and versions,
    ''' ImageComboBoxAzionePortalConnector and ButtonPortalConnectorRapporto. A change to one of
    ''' these two methods normally has to be mirrored in the other.
    ''' </summary>
    Public Sub ImpostaComboBoxPortalConnector()
        Dim NuovoElemento As New ImageControlItem

        Dim NuovoElementoInstalla As New ImageControlItem
        Dim NuovoElementoInstallazioneErrore As New ImageControlItem
        Dim NuovoElementoUpgrade As New ImageControlItem
        Dim NuovoElementoNonModificabile As New ImageControlItem
        Dim NuovoElementoRimuovi As New ImageControlItem
        Dim Posizione As Integer = 0

        ImageComboBoxAzionePortalConnector.Items.Clear()

        NuovoElemento.Tag = TipoAzione.Nessuna
        NuovoElemento.Image = ImageListCombo.Images.Item("Nessuna")
        NuovoElemento.Text = My.Resources.Nessuna_azione

        NuovoElementoRimuovi.Tag = TipoAzione.Rimuovi
        NuovoElementoRimuovi.Image = ImageListCombo.Images.Item("Rimuovi")

        NuovoElementoInstalla.Tag = TipoAzione.Installa
        NuovoElementoInstalla.Image = ImageListCombo.Images.Item("Installa")

        NuovoElementoUpgrade.Tag = TipoAzione.Aggiorna
        NuovoElementoUpgrade.Image = ImageListCombo.Images.Item("Aggiorna")

        NuovoElementoNonModificabile.Tag = TipoAzione.Nessuna
        NuovoElementoNonModificabile.Image = ImageListCombo.Images.Item("Nessuna")

        NuovoElementoInstallazioneErrore.Tag = TipoAzione.Nessuna
        NuovoElementoInstallazioneErrore.Image = ImageListCombo.Images.Item("Errore")

        ' As with the web connector, Enabled is reset first so that only the "not installable"
        ' branches leave the combo disabled.
        ImageComboBoxAzionePortalConnector.Enabled = True

        If SwLanleRixPortalConnectorInstallato_internal = False Then
            ' Qui entro nel caso di una installazione da capo di LanleRix
            If CercaSistemaOperativo() >= 10 Then
                If CercaIIS() = False Then
                    ' Qui entro se il sistema operativo non supporta l'installazione del PortalConnector
                    ImageComboBoxAzionePortalConnector.Enabled = False

                    ButtonPortalConnectorRapporto.Visible = True
                    NuovoElementoInstallazioneErrore.Text = My.Resources.Non_installabile
                    Posizione = ImageComboBoxAzionePortalConnector.Items.Add(NuovoElementoInstallazioneErrore)
                    ImageComboBoxAzionePortalConnector.SelectedIndex = Posizione
                Else
                    ' Qui entro se il sistema operativo supporta l'installazione del PortalConnector
                    ButtonPortalConnectorRapporto.Visible = False
                    Posizione = ImageComboBoxAzionePortalConnector.Items.Add(NuovoElemento)

                    If Trim(NomeFileLanleRixPortalConnectorInRete_internal) <> "" Then
                        NuovoElementoInstalla.Text = My.Resources.Installa + " " & StringaVersione(Prodotto.LanleRixPortalConnector, VersioneLanleRixPortalConnectorInRete_internal)
                        ImageComboBoxAzionePortalConnector.Items.Add(NuovoElementoInstalla)
                    Else
                        '' Qui non dovrebbe accedere mai sulla macchina del programmatore ...
                    End If

                    ' Posizione still points at "no action", so installing the portal connector
                    ' also requires an explicit choice.
                    ImageComboBoxAzionePortalConnector.SelectedIndex = Posizione
                End If
            Else
                ' Qui entro solo nel caso di win 2008
                ImageComboBoxAzionePortalConnector.Enabled = False

                ButtonPortalConnectorRapporto.Visible = True
                NuovoElementoInstallazioneErrore.Text = My.Resources.Non_installabile
                Posizione = ImageComboBoxAzionePortalConnector.Items.Add(NuovoElementoInstallazioneErrore)
                ImageComboBoxAzionePortalConnector.SelectedIndex = Posizione
            End If


        Else
            '' Qui sono nel caso di un aggiornamento, ma l'aggiornamento è disponibile solo se il portalconnector è stato installato sullo stesso PC
            If CercaSistemaOperativo() >= 10 Then
                ' controllo se è disponibile IIS sulla macchina
                If CercaIIS() = True Then
                    ' Qui ci sono dentro se il sistema operativo è 2012 o superiore e IIS è presente
                    ButtonPortalConnectorRapporto.Visible = False

                    Select Case VersioneLanleRixPortalConnectorLocale_internal
                        Case Is < VersioneLanleRixPortalConnectorInRete_internal
                            Posizione = ImageComboBoxAzionePortalConnector.Items.Add(NuovoElemento)

                            If Trim(NomeFileLanleRixPortalConnectorInRete_internal) <> "" Then
                                NuovoElementoUpgrade.Text = My.Resources.Aggiorna_a + " " & StringaVersione(Prodotto.LanleRixPortalConnector, VersioneLanleRixPortalConnectorInRete_internal)
                                ' Storing the upgrade index here makes "upgrade" the default
                                ' whenever the network package is newer and its file name is
                                ' known.
                                Posizione = ImageComboBoxAzionePortalConnector.Items.Add(NuovoElementoUpgrade)
                            End If

                            NuovoElementoRimuovi.Text = My.Resources.Rimuovi + " " & StringaVersione(Prodotto.LanleRixPortalConnector, VersioneLanleRixPortalConnectorLocale_internal)
                            ImageComboBoxAzionePortalConnector.Items.Add(NuovoElementoRimuovi)
                            ImageComboBoxAzionePortalConnector.SelectedIndex = Posizione
                        Case Is = VersioneLanleRixPortalConnectorInRete_internal
                            NuovoElementoNonModificabile.Text = My.Resources.Già_installato + " (" & StringaVersione(Prodotto.LanleRixPortalConnector, VersioneLanleRixPortalConnectorInRete_internal) & ")"
                            Posizione = ImageComboBoxAzionePortalConnector.Items.Add(NuovoElementoNonModificabile)
                            NuovoElementoRimuovi.Text = My.Resources.Rimuovi + " " & StringaVersione(Prodotto.LanleRixPortalConnector, VersioneLanleRixPortalConnectorLocale_internal)
                            ImageComboBoxAzionePortalConnector.Items.Add(NuovoElementoRimuovi)
                            ImageComboBoxAzionePortalConnector.SelectedIndex = Posizione
                        Case Is > VersioneLanleRixPortalConnectorInRete_internal
                            '' Qui sono nel caso di downgrade possibile ...
                            Posizione = ImageComboBoxAzionePortalConnector.Items.Add(NuovoElemento)
                            NuovoElementoRimuovi.Text = My.Resources.Rimuovi + " " & StringaVersione(Prodotto.LanleRixPortalConnector, VersioneLanleRixPortalConnectorLocale_internal)
                            ImageComboBoxAzionePortalConnector.Items.Add(NuovoElementoRimuovi)
                            ImageComboBoxAzionePortalConnector.SelectedIndex = Posizione
                    End Select
                Else
                    ' Installed without IIS: removal stays selectable, and the report button's
                    ' visibility is left unchanged.
                    Posizione = ImageComboBoxAzionePortalConnector.Items.Add(NuovoElemento)
                    NuovoElementoRimuovi.Text = My.Resources.Rimuovi + " " & StringaVersione(Prodotto.LanleRixPortalConnector, VersioneLanleRixPortalConnectorLocale_internal)
                    ImageComboBoxAzionePortalConnector.Items.Add(NuovoElementoRimuovi)
                    ImageComboBoxAzionePortalConnector.SelectedIndex = Posizione
                End If
            Else
                ImageComboBoxAzionePortalConnector.Enabled = False

                ButtonPortalConnectorRapporto.Visible = True
                NuovoElementoInstallazioneErrore.Text = My.Resources.Non_installabile
                Posizione = ImageComboBoxAzionePortalConnector.Items.Add(NuovoElementoInstallazioneErrore)
                ImageComboBoxAzionePortalConnector.SelectedIndex = Posizione
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the combo for the plain connector. There are no OS or IIS checks, no error entry,
    ''' and Enabled and the report buttons are not touched. The choice of entries depends only on
    ''' the installed flag and on comparing the local and network versions.
    ''' </summary>
    Public Sub ImpostaComboBoxConnector()
        Dim NuovoElemento As New ImageControlItem

        Dim NuovoElementoInstalla As New ImageControlItem
        Dim NuovoElementoUpgrade As New ImageControlItem
        Dim NuovoElementoNonModificabile As New ImageControlItem
        Dim NuovoElementoRimuovi As New ImageControlItem
        Dim Posizione As Integer = 0

        ImageComboBoxAzioneConnector.Items.Clear()

        NuovoElemento.Tag = TipoAzione.Nessuna
        NuovoElemento.Image = ImageListCombo.Images.Item("Nessuna")
        NuovoElemento.Text = My.Resources.Nessuna_azione

        NuovoElementoRimuovi.Tag = TipoAzione.Rimuovi
        NuovoElementoRimuovi.Image = ImageListCombo.Images.Item("Rimuovi")

        NuovoElementoInstalla.Tag = TipoAzione.Installa
        NuovoElementoInstalla.Image = ImageListCombo.Images.Item("Installa")

        NuovoElementoUpgrade.Tag = TipoAzione.Aggiorna
        NuovoElementoUpgrade.Image = ImageListCombo.Images.Item("Aggiorna")

        NuovoElementoNonModificabile.Tag = TipoAzione.Nessuna
        NuovoElementoNonModificabile.Image = ImageListCombo.Images.Item("Nessuna")

        If SwLanleRixConnectorInstallato_internal = False Then
            ' For a connector that is not installed, "no action" is always the first entry and the
            ' default selection, whether or not an install entry follows.
            Posizione = ImageComboBoxAzioneConnector.Items.Add(NuovoElemento)

            If Trim(NomeFileLanleRixConnectorInRete_internal) <> "" Then
                NuovoElementoInstalla.Text = My.Resources.Installa + " " & StringaVersione(Prodotto.LanleRixConnector, VersioneLanleRixConnectorInRete_internal)
                ImageComboBoxAzioneConnector.Items.Add(NuovoElementoInstalla)
            Else
                '' Qui non dovrebbe accedere mai sulla macchina del programmatore ...
            End If

            ' Posizione is the "no action" index, because the Add return value for the install
            ' entry was not kept.
            ImageComboBoxAzioneConnector.SelectedIndex = Posizione
        Else
            ' Same three-way comparison as for the web connector: older local versions get an
            ' upgrade when a file is known, equal versions get "already installed", and newer
            ' local versions only get remove.
            Select Case VersioneLanleRixConnectorLocale_internal
                Case Is < VersioneLanleRixConnectorInRete_internal
                    Posizione = ImageComboBoxAzioneConnector.Items.Add(NuovoElemento)

                    If Trim(NomeFileLanleRixConnectorInRete_internal) <> "" Then
                        NuovoElementoUpgrade.Text = My.Resources.Aggiorna_a + " " & StringaVersione(Prodotto.LanleRixConnector, VersioneLanleRixConnectorInRete_internal)
                        ' The upgrade index replaces the "no action" index, so the upgrade entry
                        ' is preselected. It comes before the remove entry, which is added next
                        ' without storing its index.
                        Posizione = ImageComboBoxAzioneConnector.Items.Add(NuovoElementoUpgrade)
                    End If

                    NuovoElementoRimuovi.Text = My.Resources.Rimuovi + " " & StringaVersione(Prodotto.LanleRixConnector, VersioneLanleRixConnectorLocale_internal)
                    ImageComboBoxAzioneConnector.Items.Add(NuovoElementoRimuovi)
                    ImageComboBoxAzioneConnector.SelectedIndex = Posizione
                Case Is = VersioneLanleRixConnectorInRete_internal
                    NuovoElementoNonModificabile.Text = My.Resources.Già_installato + " (" & StringaVersione(Prodotto.LanleRixConnector, VersioneLanleRixConnectorInRete_internal) & ")"
                    Posizione = ImageComboBoxAzioneConnector.Items.Add(NuovoElementoNonModificabile)
                    NuovoElementoRimuovi.Text = My.Resources.Rimuovi + " " & StringaVersione(Prodotto.LanleRixConnector, VersioneLanleRixConnectorLocale_internal)
                    ImageComboBoxAzioneConnector.Items.Add(NuovoElementoRimuovi)
                    ImageComboBoxAzioneConnector.SelectedIndex = Posizione
                ' A local version ahead of the network one yields [no action, remove] with "no
                ' action" selected.
                Case Is > VersioneLanleRixConnectorInRete_internal
                    '' Qui sono nel caso di downgrade possibile ...
                    Posizione = ImageComboBoxAzioneConnector.Items.Add(NuovoElemento)
                    NuovoElementoRimuovi.Text = My.Resources.Rimuovi + " " & StringaVersione(Prodotto.LanleRixConnector, VersioneLanleRixConnectorLocale_internal)
                    ImageComboBoxAzioneConnector.Items.Add(NuovoElementoRimuovi)
                    ImageComboBoxAzioneConnector.SelectedIndex = Posizione
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Follows the same rules as ImpostaComboBoxConnector. The network file name and version come
    ''' from the LogiXSCCMConnector fields; the installed flag and local version come from the
    ''' BrariDexConnector fields.
    ''' </summary>
    Public Sub ImpostaComboBoxRALBETOConnector()
        ' Each label is built with Prodotto.BrariDexConnector, while the file-name check and the
        ' network version come from the LogiXSCCMConnector fields.
        Dim NuovoElemento As New ImageControlItem

        Dim NuovoElementoInstalla As New ImageControlItem
        Dim NuovoElementoUpgrade As New ImageControlItem
        Dim NuovoElementoNonModificabile As New ImageControlItem
        Dim NuovoElementoRimuovi As New ImageControlItem
        Dim Posizione As Integer = 0

        ' Clearing first keeps repeated calls from piling up entries in the RALBETO combo.
        ImageComboBoxAzioneRALBETOConnector.Items.Clear()

        NuovoElemento.Tag = TipoAzione.Nessuna
        NuovoElemento.Image = ImageListCombo.Images.Item("Nessuna")
        NuovoElemento.Text = My.Resources.Nessuna_azione

        NuovoElementoRimuovi.Tag = TipoAzione.Rimuovi
        NuovoElementoRimuovi.Image = ImageListCombo.Images.Item("Rimuovi")

        NuovoElementoInstalla.Tag = TipoAzione.Installa
        NuovoElementoInstalla.Image = ImageListCombo.Images.Item("Installa")

        NuovoElementoUpgrade.Tag = TipoAzione.Aggiorna
        NuovoElementoUpgrade.Image = ImageListCombo.Images.Item("Aggiorna")

        NuovoElementoNonModificabile.Tag = TipoAzione.Nessuna
        NuovoElementoNonModificabile.Image = ImageListCombo.Images.Item("Nessuna")

        ' The installed flag read here is the BrariDex one, so "not installed" here means
        ' SwBrariDexConnectorInstallato_internal is False.
        If SwBrariDexConnectorInstallato_internal = False Then
            Posizione = ImageComboBoxAzioneRALBETOConnector.Items.Add(NuovoElemento)

            ' The install entry depends on the LogiXSCCM network file name being non-blank. A
            ' blank or unset name leaves only "no action".
            If Trim(NomeFileLogiXSCCMConnectorInRete_internal) <> "" Then
                NuovoElementoInstalla.Text = My.Resources.Installa + " " & StringaVersione(Prodotto.BrariDexConnector, VersioneLogiXSCCMConnectorInRete_internal)
                ImageComboBoxAzioneRALBETOConnector.Items.Add(NuovoElementoInstalla)
            Else
                '' Qui non dovrebbe accedere mai sulla macchina del programmatore ...
            End If

            ImageComboBoxAzioneRALBETOConnector.SelectedIndex = Posizione
        Else

            ' Local BrariDexConnector version is compared against the LogiXSCCMConnector network
            ' version.
            Select Case VersioneBrariDexConnectorLocale_internal
                Case Is < VersioneLogiXSCCMConnectorInRete_internal
                    Posizione = ImageComboBoxAzioneRALBETOConnector.Items.Add(NuovoElemento)

                    If Trim(NomeFileLogiXSCCMConnectorInRete_internal) <> "" Then
                        NuovoElementoUpgrade.Text = My.Resources.Aggiorna_a + " " & StringaVersione(Prodotto.BrariDexConnector, VersioneLogiXSCCMConnectorInRete_internal)
                        ' When the LogiXSCCM package file is known and is newer than the local
                        ' BrariDex version, the upgrade entry becomes the default selection.
                        Posizione = ImageComboBoxAzioneRALBETOConnector.Items.Add(NuovoElementoUpgrade)
                    End If

                    NuovoElementoRimuovi.Text = My.Resources.Rimuovi + " " & StringaVersione(Prodotto.BrariDexConnector, VersioneBrariDexConnectorLocale_internal)
                    ImageComboBoxAzioneRALBETOConnector.Items.Add(NuovoElementoRimuovi)
                    ImageComboBoxAzioneRALBETOConnector.SelectedIndex = Posizione
                Case Is = VersioneLogiXSCCMConnectorInRete_internal
                    ' The "already installed" text shows the network version, which in this arm
                    ' equals the local one.
                    NuovoElementoNonModificabile.Text = My.Resources.Già_installato + " (" & StringaVersione(Prodotto.BrariDexConnector, VersioneLogiXSCCMConnectorInRete_internal) & ")"
                    Posizione = ImageComboBoxAzioneRALBETOConnector.Items.Add(NuovoElementoNonModificabile)
                    NuovoElementoRimuovi.Text = My.Resources.Rimuovi + " " & StringaVersione(Prodotto.BrariDexConnector, VersioneBrariDexConnectorLocale_internal)
                    ImageComboBoxAzioneRALBETOConnector.Items.Add(NuovoElementoRimuovi)
                    ImageComboBoxAzioneRALBETOConnector.SelectedIndex = Posizione
                Case Is > VersioneLogiXSCCMConnectorInRete_internal
                    '' Qui sono nel caso di downgrade possibile ...
                    Posizione = ImageComboBoxAzioneRALBETOConnector.Items.Add(NuovoElemento)
                    NuovoElementoRimuovi.Text = My.Resources.Rimuovi + " " & StringaVersione(Prodotto.BrariDexConnector, VersioneBrariDexConnectorLocale_internal)
                    ImageComboBoxAzioneRALBETOConnector.Items.Add(NuovoElementoRimuovi)
                    ImageComboBoxAzioneRALBETOConnector.SelectedIndex = Posizione
            End Select
        End If
    End Sub

    '20200305
    Public Function StringaVersione(ByVal TipoProdotto As Prodotto, ByVal Versione As Version) As String
        ' Builds the text shown for a version: three parts for a release, and a "Beta" form when
        ' the recalculated revision is positive. The TipoProdotto argument plays no part in the
        ' result.
        Dim Risultato As String = ""

        ' The parameter is ByVal, so assigning the recalculated version here changes only the
        ' local copy, never the caller's variable.
        Versione = ModuloInizio.VersioneRicalcolata(Versione)
        If Versione.Revision > 0 Then
            Risultato = Versione.Major & "." & Versione.Minor & "." & Versione.Build + 1 & " Beta " & Versione.Revision
        Else
            Risultato = Versione.Major & "." & Versione.Minor & "." & Versione.Build
        End If

        Return Risultato
    End Function
#End Region

#Region "Pulsanti di selezione comuni"
    ''' <summary>
    ''' Going back is only possible from the license page. In every other state the click does
    ''' nothing.
    ''' </summary>
    Private Sub ButtonIndietro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonIndietro.Click
        Select Case StatoInstallazione_internal
            Case EnumStatoInstallazione.MOSTRA_LICENZA
                ' On the start page there is nothing earlier to return to, so Indietro is
                ' disabled. Avanti is re-enabled because it may have been disabled while the
                ' license was not accepted.
                ButtonIndietro.Enabled = False
                ButtonAvanti.Enabled = True

                GroupBoxAvvio.Visible = True
                GroupBoxLicenza.Visible = False

                StatoInstallazione_internal = EnumStatoInstallazione.MOSTRA_AVVIO
        End Select

    End Sub

    ''' <summary>
    ''' Advances the wizard. StatoInstallazione_internal is written once at the end, and only when
    ''' SwPassaggioIstruzioni was set, so a refused step leaves the state untouched.
    ''' </summary>
    Private Sub ButtonAvanti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAvanti.Click
        Dim SwPassaggioIstruzioni As Boolean = False
        ' StatoSuccessivo starts as the current state, so any arm that does not choose a new state
        ' keeps the wizard where it is.
        Dim StatoSuccessivo As EnumStatoInstallazione = StatoInstallazione_internal

        Select Case StatoInstallazione_internal
            Case EnumStatoInstallazione.MOSTRA_AVVIO
                SwPassaggioIstruzioni = False
                ' EnumeraAzioniDaCompiere_internal recounts the selections and shows a message
                ' itself when nothing is selected. In that case the state stays on the start page.
                If EnumeraAzioniDaCompiere_internal() = True Then
                    SwPassaggioIstruzioni = True

                    ' Se ci sono passaggi da compiere allora procedo all'installazione ...
                    If NumeroInstallazioniDaCompiere_internal > 0 Then
                        ' Qui entro se il numero di operazioni da compiere è maggiore di zero e devo chiedere la conferma all'utente
                        StatoSuccessivo = EnumStatoInstallazione.MOSTRA_LICENZA

                        ButtonIndietro.Enabled = True

                        GroupBoxAvvio.Visible = False
                        GroupBoxLicenza.Visible = True

                        ' Avanti is enabled only if the accept option is already checked.
                        ' Otherwise it stays disabled until the user changes the radio button.
                        If RadioButtonLicenzaAccetto.Checked = True Then
                            ButtonAvanti.Enabled = True
                        Else
                            ButtonAvanti.Enabled = False
                        End If
                    Else
                        ' Qui rimango sempre fermo al passo di partenza ... e non procedo ad attivare tutti gli step
                        StatoSuccessivo = EnumStatoInstallazione.MOSTRA_AVVIO

                        ' This branch applies removals immediately and then returns to the start
                        ' page. StatoSuccessivo stays MOSTRA_AVVIO.
                        GroupBoxAvvio.Visible = False
                        GroupBoxInstallazione.Visible = True

                        ' The wait cursor and the disabled buttons stop the user from closing the
                        ' form or clicking again while InstallaRimuoviPacchetti runs on this
                        ' thread.
                        Me.Cursor = Cursors.WaitCursor

                        ButtonChiudi.Enabled = False
                        ButtonIndietro.Enabled = False
                        ButtonAvanti.Enabled = False

                        ' The flag brackets the call to InstallaRimuoviPacchetti, so other code
                        ' can tell that a package run is in progress.
                        SwProcessoInstallaDisinstallaAvviato_internal = True
                        InstallaRimuoviPacchetti()
                        SwProcessoInstallaDisinstallaAvviato_internal = False

                        Me.Cursor = Cursors.Default

                        ButtonAvanti.Enabled = True
                        ButtonChiudi.Enabled = True

                        GroupBoxAvvio.Visible = True
                        GroupBoxInstallazione.Visible = False

                        ' The installed packages are reloaded after the run, so the combos can be
                        ' rebuilt from the new installed state.
                        CaricaPacchettiInstallati()

                        MsgBox(My.Resources.L_operazione_di_aggiornamento_è_terminata, MsgBoxStyle.Information, My.Resources.Attenzione)

                        ' The overall progress bar is reset to zero for the next run. Its Maximum
                        ' is set again by the next count.
                        ProgressBarProgressoComplessivo.Value = 0

                        ButtonIndietro.Enabled = False
                    End If
                End If
            ' On the license page, nothing happens unless "accept" is checked. The state is then
            ' set back to MOSTRA_AVVIO once the run has finished.
            Case EnumStatoInstallazione.MOSTRA_LICENZA
                SwPassaggioIstruzioni = False
                If RadioButtonLicenzaAccetto.Checked = True Then
                    StatoSuccessivo = EnumStatoInstallazione.MOSTRA_AVVIO
                    SwPassaggioIstruzioni = True

                    GroupBoxLicenza.Visible = False
                    GroupBoxInstallazione.Visible = True

                    Me.Cursor = Cursors.WaitCursor

                    ButtonChiudi.Enabled = False
                    ButtonIndietro.Enabled = False
                    ButtonAvanti.Enabled = False

                    SwProcessoInstallaDisinstallaAvviato_internal = True
                    ' After the run, the UI is restored only when no form close was requested
                    ' meanwhile. If a close was requested, the controls stay disabled and
                    ' SwProcessoInstallaDisinstallaAvviato_internal stays True.
                    InstallaRimuoviPacchetti()

                    If SwRichiestaChiusuraForm_internal = False Then
                        SwProcessoInstallaDisinstallaAvviato_internal = False

                        Me.Cursor = Cursors.Default

                        ButtonChiudi.Enabled = True
                        ButtonAvanti.Enabled = True

                        GroupBoxAvvio.Visible = True
                        GroupBoxInstallazione.Visible = False

                        CaricaPacchettiInstallati()

                        ' Indietro is disabled because the wizard is back on the start page.
                        ButtonIndietro.Enabled = False

                        MsgBox(
                            My.Resources.L_operazione_di_aggiornamento_è_terminata & " " &
                            My.Resources.Adesso_è_possibile_configurare_gli_elementi_installati,
                            MsgBoxStyle.Information, My.Resources.Attenzione)
                        ProgressBarProgressoComplessivo.Value = 0

                        ' Selecting "reject" means the license must be accepted again before any
                        ' later run that includes installs. Avanti is still enabled so the user
                        ' can start from the start page.
                        RadioButtonLicenzaRifiuto.Checked = True
                        ButtonAvanti.Enabled = True
                    End If
                End If
        End Select

        ' Here the chosen next state is committed. A rejected license or an empty selection leaves
        ' StatoInstallazione_internal unchanged.
        If SwPassaggioIstruzioni = True Then
            StatoInstallazione_internal = StatoSuccessivo
        End If

    End Sub

    ''' <summary>
    ''' Counts the pending installs and removals, stores both counts and their sum, and returns
    ''' False when the sum is zero.
    ''' </summary>
    Public Function EnumeraAzioniDaCompiere_internal() As Boolean
        Dim Risultato As Boolean = False

        ' Installs and upgrades are counted first, then removals through EnumeraDisinstallazioni.
        ' The sum is what sizes the progress bar.
        NumeroInstallazioniDaCompiere_internal = EnumeraInstallazioni()
        NumeroDisinstallazioniDaCompiere_internal = EnumeraDisinstallazioni()
        NumeroAzioniDaCompiere_internal = NumeroInstallazioniDaCompiere_internal + NumeroDisinstallazioniDaCompiere_internal

        ' With no actions at all, the user is warned and the wizard does not move.
        If NumeroAzioniDaCompiere_internal = 0 Then
            MsgBox(My.Resources.Nessuna_modifica_apportata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Risultato = False
        Else
            ' The progress bar Maximum equals the total number of actions. For example, one
            ' upgrade plus two removals gives a Maximum of 3.
            ProgressBarProgressoComplessivo.Maximum = NumeroAzioniDaCompiere_internal

            Risultato = True
        End If

        Return Risultato
    End Function

    ''' <summary>
    ''' Counts the combos whose selected entry is tagged Installa or Aggiorna, so the result ranges
    ''' from 0 to 4. Every combo must already have a selection, which the Imposta methods guarantee
    ''' by always setting SelectedIndex.
    ''' </summary>
    Public Function EnumeraInstallazioni() As Short
        Dim Risultato As Short = 0

        ' Entries tagged Nessuna or Rimuovi do not count here. The "already installed" and "not
        ' installable" entries therefore never schedule an install.
        If ImageComboBoxAzioneConnector.SelectedItem.Tag = TipoAzione.Installa Or _
           ImageComboBoxAzioneConnector.SelectedItem.Tag = TipoAzione.Aggiorna Then
            ' The per-connector flag is only ever set to True in this method and is not cleared
            ' here, so a True value from an earlier count carries over into a later one.
            SwModificaStatoConnector_internal = True
            Risultato += 1
        End If

        If ImageComboBoxAzioneWebConnector.SelectedItem.Tag = TipoAzione.Installa Or _
           ImageComboBoxAzioneWebConnector.SelectedItem.Tag = TipoAzione.Aggiorna Then
            SwModificaStatoWebConnector_internal = True
            Risultato += 1
        End If

        If ImageComboBoxAzionePortalConnector.SelectedItem.Tag = TipoAzione.Installa Or _
           ImageComboBoxAzionePortalConnector.SelectedItem.Tag = TipoAzione.Aggiorna Then
            SwModificaStatoPortalConnector_internal = True
            Risultato += 1
        End If

        ' The RALBETO combo is counted the same way, and its own flag
        ' SwModificaStatoRALBETOConnector_internal records the selection.
        If ImageComboBoxAzioneRALBETOConnector.SelectedItem.Tag = TipoAzione.Installa Or _
           ImageComboBoxAzioneRALBETOConnector.SelectedItem.Tag = TipoAzione.Aggiorna Then
            SwModificaStatoRALBETOConnector_internal = True
            Risultato += 1
        End If

        Return Risultato
    End Function
#End Region
End Class
