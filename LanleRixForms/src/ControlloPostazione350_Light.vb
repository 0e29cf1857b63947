' Shows one workstation record inside a Windows Forms user control, with its prefix, description,
' associated user, staff number, six phone fields, email, department, role, a type icon and a user
' picture. A caller first uses CaricaDatiIniziali, which runs the one-time InizializzaControllo
' setup and then CaricaControlli. CaricaControlli reads the record for the stored organisation and
' workstation SIDs and either fills the fields or blanks and disables them.
' SfogliaPostazioneContatto lets the user pick another workstation, reloads and raises
' ValoriModificati. The read-only properties hand back the trimmed text of the boxes, so callers
' read what is on screen rather than what was loaded.
#Region "Imports"

Imports System.Drawing.Image
Imports LanleRix.IconeHardware

#End Region

Public Class ControlloPostazione350_Light

#Region "Variabili di classe"

    ''' <summary>
    ''' Set to True only while CaricaDatiIniziali is running CaricaControlli. Loads started from
    ''' SfogliaPostazioneContatto leave it False.
    ''' </summary>
    Private SwControlloInCaricamento_internal As Boolean = False
    ''' <summary>
    ''' Guard for InizializzaControllo, so its setup and the database version query happen only once
    ''' for each control instance.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    Private SwControlloAbilitato_internal As Boolean = False
    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""
    Private ConnectionTimeOut_internal As Short = 0
    ''' <summary>
    ''' Both SIDs start as GUID_NULLO, which CaricaControlli treats as "no workstation": the fields
    ''' are shown blank and disabled.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid = GUID_NULLO
    Private SIDPostazione_internal As Guid = GUID_NULLO
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP
    Private Icone_internal As Icone
    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni
    ''' <summary>
    ''' Read once during initialisation and later passed to the icon lookup in CaricaControlli. It
    ''' is not refreshed if the database changes afterwards.
    ''' </summary>
    Private VersioneDatabase_internal As System.Version

#End Region

#Region "Eventi"

    Public Event ValoriModificati()

#End Region

#Region "Inizializzazione del controllo"

    ''' <summary>
    ''' Only the first call has any effect. Later calls, including those made by each
    ''' CaricaDatiIniziali, ignore their server, database and timeout arguments, so the control
    ''' cannot be pointed at another database afterwards. The first call also queries the database
    ''' version, so the server must be reachable at that point.
    ''' </summary>
    Public Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True

            NomeServer_internal = NomeServer
            NomeDatabase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            ' The stored-procedure helper gets the timeout at construction, while server and
            ' database names are passed on every call, as in the version query below.
            LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

            Icone_internal = New Icone

            ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

            VersioneDatabase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer_internal, NomeDatabase_internal)
        End If
    End Sub

#End Region

#Region "Ripulisci e riempi i controlli"

    ''' <summary>
    ''' Initialisation must come first, because CaricaControlli uses Icone_internal, the server
    ''' names and the database version that InizializzaControllo sets. The enabled flag is only
    ''' stored here; AbilitaDisabilitaControlli is not called, so the text boxes keep whatever state
    ''' CaricaControlli leaves them in.
    ''' </summary>
    Public Sub CaricaDatiIniziali(ByVal SwControlloAbilitato As Boolean, ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDPostazione As Guid)
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)
        SwControlloAbilitato_internal = SwControlloAbilitato

        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDPostazione_internal = SIDPostazione

        SwControlloInCaricamento_internal = True
        CaricaControlli()
        SwControlloInCaricamento_internal = False
    End Sub

#End Region

#Region "Eventi propri"

    ''' <summary>
    ''' On load, sets the label texts, makes the labels transparent and assigns tab order from a
    ''' single counter. The counter runs across containers: description group 0 to 5, department
    ''' group 6 to 8, phone group 9 to 16, ending with TextBoxEMail at 16. WinForms orders TabIndex
    ''' among siblings, so only the relative order inside each parent matters.
    ''' </summary>
    Private Sub ControlloPostazioneContattoChiamata350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ProgressivoTabIndex As Integer = 0

        GlobalizzaControlli()

        LabelPrefisso.BackColor = Color.Transparent
        LabelDescrizionePostazione.BackColor = Color.Transparent
        LabelUtenteDominioAssociato.BackColor = Color.Transparent
        LabelMatricolaAziendale.BackColor = Color.Transparent
        LabelTelefono.BackColor = Color.Transparent
        LabelTelefono2.BackColor = Color.Transparent
        LabelTelefonoMobile.BackColor = Color.Transparent
        LabelTelefonoFax.BackColor = Color.Transparent
        LabelTelefonoAbitazione.BackColor = Color.Transparent
        LabelTelefonoAbitazione2.BackColor = Color.Transparent
        LabelEMail.BackColor = Color.Transparent
        LabelDipartimento.BackColor = Color.Transparent
        LabelRuolo.BackColor = Color.Transparent

        ' Resetting the counter here keeps the numbering starting at 0 even if lines are added
        ' above.
        ProgressivoTabIndex = 0

        TableLayoutPanelDescrizione.TabIndex = ProgressivoTabIndex
        ProgressivoTabIndex = ProgressivoTabIndex + 1

        TextBoxPrefisso.TabIndex = ProgressivoTabIndex
        ProgressivoTabIndex = ProgressivoTabIndex + 1
        PanelDescrizionePostazione.TabIndex = ProgressivoTabIndex
        ProgressivoTabIndex = ProgressivoTabIndex + 1
        TextBoxDescrizionePostazione.TabIndex = ProgressivoTabIndex
        ProgressivoTabIndex = ProgressivoTabIndex + 1
        TextBoxUtenteDominioAssociato.TabIndex = ProgressivoTabIndex
        ProgressivoTabIndex = ProgressivoTabIndex + 1
        TextBoxMatricolaAziendale.TabIndex = ProgressivoTabIndex
        ProgressivoTabIndex = ProgressivoTabIndex + 1

        TableLayoutPanelDipartimento.TabIndex = ProgressivoTabIndex
        ProgressivoTabIndex = ProgressivoTabIndex + 1
        TextBoxDipartimento.TabIndex = ProgressivoTabIndex
        ProgressivoTabIndex = ProgressivoTabIndex + 1
        TextBoxRuolo.TabIndex = ProgressivoTabIndex
        ProgressivoTabIndex = ProgressivoTabIndex + 1

        TableLayoutPanelTelefoni.TabIndex = ProgressivoTabIndex
        ProgressivoTabIndex = ProgressivoTabIndex + 1
        TextBoxTelefono.TabIndex = ProgressivoTabIndex
        ProgressivoTabIndex = ProgressivoTabIndex + 1
        TextBoxTelefono2.TabIndex = ProgressivoTabIndex
        ProgressivoTabIndex = ProgressivoTabIndex + 1
        TextBoxTelefonoMobile.TabIndex = ProgressivoTabIndex
        ProgressivoTabIndex = ProgressivoTabIndex + 1
        TextBoxTelefonoFax.TabIndex = ProgressivoTabIndex
        ProgressivoTabIndex = ProgressivoTabIndex + 1
        TextBoxTelefonoAbitazione.TabIndex = ProgressivoTabIndex
        ProgressivoTabIndex = ProgressivoTabIndex + 1
        TextBoxTelefonoAbitazione2.TabIndex = ProgressivoTabIndex
        ProgressivoTabIndex = ProgressivoTabIndex + 1
        TextBoxEMail.TabIndex = ProgressivoTabIndex
    End Sub

#End Region

#Region "Globalizzazione"

    ''' <summary>
    ''' Public so a caller can reapply the resource strings, for example after the UI culture
    ''' changes. Load also calls it once.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        LabelPrefisso.Text = My.Resources.Prefisso
        LabelDescrizionePostazione.Text = My.Resources.Descrizione_postazione
        LabelUtenteDominioAssociato.Text = My.Resources.Utente_associato
        LabelMatricolaAziendale.Text = My.Resources.Matricola_aziendale
        LabelTelefono.Text = My.Resources.Telefono
        ' The second phone label reuses the first phone's resource string and appends " (2)". The
        ' second home phone label does the same.
        LabelTelefono2.Text = My.Resources.Telefono & " (2)"
        LabelTelefonoMobile.Text = My.Resources.Telefono_mobile
        LabelTelefonoFax.Text = My.Resources.Fax
        LabelTelefonoAbitazione.Text = My.Resources.Telefono_abitazione
        LabelTelefonoAbitazione2.Text = My.Resources.Telefono_abitazione & " (2)"
        LabelEMail.Text = My.Resources.eMail
        LabelDipartimento.Text = My.Resources.Dipartimento
        LabelRuolo.Text = My.Resources.Ruolo

    End Sub

#End Region

#Region "Abilitazione disabilitazione"

    ''' <summary>
    ''' The getter returns the stored flag, not the live state of the boxes. The setter applies the
    ''' value only to the text boxes, leaving labels and pictures unchanged.
    ''' </summary>
    Public Property Enabled() As Boolean
        Get
            Return SwControlloAbilitato_internal
        End Get
        Set(ByVal value As Boolean)
            SwControlloAbilitato_internal = value
            AbilitaDisabilitaControlli(value)
        End Set
    End Property

    ''' <summary>
    ''' Besides enabling or disabling, the border style marks the state: editable boxes get a 3D
    ''' border and disabled ones a flat single line.
    ''' </summary>
    Public Sub AbilitaDisabilitaControlli(ByVal SwEnabled As Boolean)
        TextBoxPrefisso.Enabled = SwEnabled
        TextBoxDescrizionePostazione.Enabled = SwEnabled
        TextBoxUtenteDominioAssociato.Enabled = SwEnabled
        TextBoxMatricolaAziendale.Enabled = SwEnabled
        TextBoxTelefono.Enabled = SwEnabled
        TextBoxTelefono2.Enabled = SwEnabled
        TextBoxTelefonoMobile.Enabled = SwEnabled
        TextBoxTelefonoFax.Enabled = SwEnabled
        TextBoxTelefonoAbitazione.Enabled = SwEnabled
        TextBoxTelefonoAbitazione2.Enabled = SwEnabled
        TextBoxEMail.Enabled = SwEnabled
        TextBoxDipartimento.Enabled = SwEnabled
        TextBoxRuolo.Enabled = SwEnabled

        If SwEnabled Then
            TextBoxPrefisso.BorderStyle = BorderStyle.Fixed3D
            TextBoxDescrizionePostazione.BorderStyle = BorderStyle.Fixed3D
            TextBoxUtenteDominioAssociato.BorderStyle = BorderStyle.Fixed3D
            TextBoxMatricolaAziendale.BorderStyle = BorderStyle.Fixed3D
            TextBoxTelefono.BorderStyle = BorderStyle.Fixed3D
            TextBoxTelefono2.BorderStyle = BorderStyle.Fixed3D
            TextBoxTelefonoMobile.BorderStyle = BorderStyle.Fixed3D
            TextBoxTelefonoFax.BorderStyle = BorderStyle.Fixed3D
            TextBoxTelefonoAbitazione.BorderStyle = BorderStyle.Fixed3D
            TextBoxTelefonoAbitazione2.BorderStyle = BorderStyle.Fixed3D
            TextBoxEMail.BorderStyle = BorderStyle.Fixed3D
            TextBoxDipartimento.BorderStyle = BorderStyle.Fixed3D
            TextBoxRuolo.BorderStyle = BorderStyle.Fixed3D
        Else
            TextBoxPrefisso.BorderStyle = BorderStyle.FixedSingle
            TextBoxDescrizionePostazione.BorderStyle = BorderStyle.FixedSingle
            TextBoxUtenteDominioAssociato.BorderStyle = BorderStyle.FixedSingle
            TextBoxMatricolaAziendale.BorderStyle = BorderStyle.FixedSingle
            TextBoxTelefono.BorderStyle = BorderStyle.FixedSingle
            TextBoxTelefono2.BorderStyle = BorderStyle.FixedSingle
            TextBoxTelefonoMobile.BorderStyle = BorderStyle.FixedSingle
            TextBoxTelefonoFax.BorderStyle = BorderStyle.FixedSingle
            TextBoxTelefonoAbitazione.BorderStyle = BorderStyle.FixedSingle
            TextBoxTelefonoAbitazione2.BorderStyle = BorderStyle.FixedSingle
            TextBoxEMail.BorderStyle = BorderStyle.FixedSingle
            TextBoxDipartimento.BorderStyle = BorderStyle.FixedSingle
            TextBoxRuolo.BorderStyle = BorderStyle.FixedSingle
        End If
    End Sub

#End Region

#Region "Svuota controlli"

    ''' <summary>
    ''' Clears only the text. Enabled state, images and the "not specified" label are left as they
    ''' are.
    ''' </summary>
    Public Sub SvuotaTuttiIControlli()
        TextBoxPrefisso.Text = ""
        TextBoxDescrizionePostazione.Text = ""
        TextBoxUtenteDominioAssociato.Text = ""
        TextBoxMatricolaAziendale.Text = ""
        TextBoxTelefono.Text = ""
        TextBoxTelefono2.Text = ""
        TextBoxTelefonoMobile.Text = ""
        TextBoxTelefonoFax.Text = ""
        TextBoxTelefonoAbitazione.Text = ""
        TextBoxTelefonoAbitazione2.Text = ""
        TextBoxEMail.Text = ""
        TextBoxDipartimento.Text = ""
        TextBoxRuolo.Text = ""
    End Sub
#End Region

#Region "Modifica valori"

    ''' <summary>
    ''' Lets outside code raise ValoriModificati, for example from text-change handlers wired up
    ''' elsewhere.
    ''' </summary>
    Public Sub ModificaValori()
        RaiseEvent ValoriModificati()
    End Sub

#End Region

#Region "Carica il controllo"

    ''' <summary>
    ''' Returns True when the record was read or when no workstation is selected. It returns False
    ''' only when a selected SID could not be read. Cases: empty SID gives blank, disabled fields
    ''' and True; failed read gives blank, disabled fields and False; successful read gives filled,
    ''' enabled fields and True.
    ''' </summary>
    Public Function CaricaControlli() As Boolean
        Dim Prefissoint As String = "", DescrizionePostazioneint As String = "", RiferimentoPostazioneint As String = ""
        Dim MatricolaAziendaleint As String = "", Telefono1int As String = "", Telefono2int As String = "", Telefono3int As String = ""
        Dim Telefono4int As String = "", Telefono5int As String = "", Telefono6int As String = ""
        Dim eMailint As String = "", Dipartimentoint As String = "", Ruoloint As String = ""
        ' The locals start empty. After a successful read, their values are what the code copies
        ' into the matching text boxes, in the same order as the call's arguments.
        Dim ImageUtenteDominio As Image = Nothing, SwCaricato As Boolean = False


        '--------------
        '' REGIONE Popolamento controlli
        '--------------
        ''INIZIO BLOCCO

        LabelPrefisso.Enabled = True : LabelDescrizionePostazione.Enabled = True : LabelUtenteDominioAssociato.Enabled = True : LabelMatricolaAziendale.Enabled = True
        ' Everything is re-enabled first, so a panel disabled by an earlier empty or failed load
        ' becomes usable again when a valid record arrives. This ignores the stored enabled flag.
        LabelTelefono.Enabled = True : LabelTelefono2.Enabled = True : LabelTelefonoMobile.Enabled = True : LabelTelefonoFax.Enabled = True : LabelTelefonoAbitazione.Enabled = True
        LabelTelefonoAbitazione2.Enabled = True : LabelEMail.Enabled = True : LabelDipartimento.Enabled = True : LabelRuolo.Enabled = True
        PictureBoxImmagineUtente.Enabled = True
        TextBoxPrefisso.Enabled = True : TextBoxDescrizionePostazione.Enabled = True : TextBoxUtenteDominioAssociato.Enabled = True : TextBoxMatricolaAziendale.Enabled = True
        TextBoxTelefono.Enabled = True : TextBoxTelefono2.Enabled = True : TextBoxTelefonoMobile.Enabled = True : TextBoxTelefonoFax.Enabled = True : TextBoxTelefonoAbitazione.Enabled = True
        TextBoxTelefonoAbitazione2.Enabled = True : TextBoxEMail.Enabled = True : TextBoxDipartimento.Enabled = True : TextBoxRuolo.Enabled = True


        ' Reads the SID through the SIDPostazione property, which returns the same field that
        ' CaricaDatiIniziali and SfogliaPostazioneContatto assign.
        If SIDPostazione <> GUID_NULLO Then


            ' The read is given a fixed version of 3.5.0, not the version queried during
            ' initialisation.
            SwCaricato = LeggiDatiPostazione(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, New System.Version(3, 5, 0), SIDOrganizzazione_internal, SIDPostazione_internal, Prefissoint, DescrizionePostazioneint, RiferimentoPostazioneint, MatricolaAziendaleint, Telefono1int, Telefono2int, Telefono3int, Telefono4int, Telefono5int, Telefono6int, eMailint, Dipartimentoint, Ruoloint, ImageUtenteDominio)

            If SwCaricato Then

                LabelPostazioneContattoNonSpecificata.Visible = False
                TextBoxPrefisso.Text = Prefissoint
                TextBoxDescrizionePostazione.Text = DescrizionePostazioneint
                TextBoxUtenteDominioAssociato.Text = RiferimentoPostazioneint
                TextBoxMatricolaAziendale.Text = MatricolaAziendaleint
                TextBoxTelefono.Text = Telefono1int
                TextBoxTelefono2.Text = Telefono2int
                ' Phone values map by position: the third value goes to the mobile box, the fourth
                ' to fax, and the fifth and sixth to the two home phone boxes.
                TextBoxTelefonoMobile.Text = Telefono3int
                TextBoxTelefonoFax.Text = Telefono4int
                TextBoxTelefonoAbitazione.Text = Telefono5int
                TextBoxTelefonoAbitazione2.Text = Telefono6int
                TextBoxEMail.Text = eMailint
                TextBoxDipartimento.Text = Dipartimentoint
                TextBoxRuolo.Text = Ruoloint
                ' The type icon is picked from the dynamic image list by an index that Icone
                ' computes from the database, its version and the two SIDs. An index outside the
                ' list would fail here.
                PictureBoxTipoPostazioneContatto.Image = Icone_internal.ImageListIconeDinamiche_internal.Images(Icone_internal.CodiceIconaDinamicaPerSIDPostazione(NomeServer_internal, NomeDatabase_internal, VersioneDatabase_internal, SIDOrganizzazione_internal, SIDPostazione_internal))

                If ImageUtenteDominio IsNot Nothing Then
                    ' The picture box gets a clone of the loaded image rather than the returned
                    ' instance itself.
                    PictureBoxImmagineUtente.Image = ImageUtenteDominio.Clone
                Else
                    ' With no user image, the picture shown is the one held by a hidden picture
                    ' box used as the default.
                    PictureBoxImmagineUtente.Image = PictureBoxNascostaImmagineUtentePredefinito.Image
                End If
            Else
                LabelPostazioneContattoNonSpecificata.Visible = True

                ' Text is cleared here, and the block below then also disables the fields and
                ' resets the picture.
                SvuotaTuttiIControlli()

            End If
        Else
            ' An empty SID counts as a successful load, so callers see True even though nothing
            ' was read.
            SwCaricato = True
        End If

        ' Shared path for both "nothing to show" cases. Or evaluates both conditions, which has no
        ' side effects here. The labels, boxes and picture are blanked and disabled, and the
        ' default picture is restored.
        If SIDPostazione = GUID_NULLO Or Not SwCaricato Then
            LabelPostazioneContattoNonSpecificata.Visible = True
            LabelPrefisso.Enabled = False : LabelDescrizionePostazione.Enabled = False : LabelUtenteDominioAssociato.Enabled = False : LabelMatricolaAziendale.Enabled = False
            LabelTelefono.Enabled = False : LabelTelefono2.Enabled = False : LabelTelefonoMobile.Enabled = False : LabelTelefonoFax.Enabled = False : LabelTelefonoAbitazione.Enabled = False
            LabelTelefonoAbitazione2.Enabled = False : LabelEMail.Enabled = False : LabelDipartimento.Enabled = False : LabelRuolo.Enabled = False
            TextBoxPrefisso.Text = "" : TextBoxPrefisso.Enabled = False
            TextBoxDescrizionePostazione.Text = "" : TextBoxDescrizionePostazione.Enabled = False
            TextBoxUtenteDominioAssociato.Text = "" : TextBoxUtenteDominioAssociato.Enabled = False
            TextBoxMatricolaAziendale.Text = "" : TextBoxMatricolaAziendale.Enabled = False
            TextBoxTelefono.Text = "" : TextBoxTelefono.Enabled = False
            TextBoxTelefono2.Text = "" : TextBoxTelefono2.Enabled = False
            TextBoxTelefonoMobile.Text = "" : TextBoxTelefonoMobile.Enabled = False
            TextBoxTelefonoFax.Text = "" : TextBoxTelefonoFax.Enabled = False
            TextBoxTelefonoAbitazione.Text = "" : TextBoxTelefonoAbitazione.Enabled = False
            TextBoxTelefonoAbitazione2.Text = "" : TextBoxTelefonoAbitazione2.Enabled = False
            TextBoxEMail.Text = "" : TextBoxEMail.Enabled = False
            TextBoxDipartimento.Text = "" : TextBoxDipartimento.Enabled = False
            TextBoxRuolo.Text = "" : TextBoxRuolo.Enabled = False
            PictureBoxImmagineUtente.Image = PictureBoxNascostaImmagineUtentePredefinito.Image : PictureBoxImmagineUtente.Enabled = False
        End If


        ''FINE BLOCCO
        '--------------
        '' REGIONE Popolamento controlli - FINE
        '--------------


        Return SwCaricato
    End Function

    ''' <summary>
    ''' Read-only from outside. It changes only through CaricaDatiIniziali or a non-empty choice in
    ''' SfogliaPostazioneContatto.
    ''' </summary>
    Public ReadOnly Property SIDPostazione() As Guid
        Get
            Return SIDPostazione_internal
        End Get
    End Property

    ''' <summary>
    ''' This and the following properties return the current box text with surrounding whitespace
    ''' removed. For example, "  055 " becomes "055". A disabled, blank panel yields empty strings.
    ''' </summary>
    Public ReadOnly Property Prefisso() As String
        Get
            Return TextBoxPrefisso.Text.Trim
        End Get
    End Property

    Public ReadOnly Property DescrizionePostazione() As String
        Get
            Return TextBoxDescrizionePostazione.Text.Trim
        End Get
    End Property

    Public ReadOnly Property UtenteDominioAssociato() As String
        Get
            Return TextBoxUtenteDominioAssociato.Text.Trim
        End Get
    End Property

    Public ReadOnly Property MatricolaAziendale() As String
        Get
            Return TextBoxMatricolaAziendale.Text.Trim
        End Get
    End Property

    Public ReadOnly Property Telefono() As String
        Get
            Return TextBoxTelefono.Text.Trim
        End Get
    End Property

    Public ReadOnly Property Telefono2() As String
        Get
            Return TextBoxTelefono2.Text.Trim
        End Get
    End Property

    Public ReadOnly Property TelefonoMobile() As String
        Get
            Return TextBoxTelefonoMobile.Text.Trim
        End Get
    End Property

    Public ReadOnly Property TelefonoFax() As String
        Get
            Return TextBoxTelefonoFax.Text.Trim
        End Get
    End Property

    Public ReadOnly Property TelefonoAbitazione() As String
        Get
            Return TextBoxTelefonoAbitazione.Text.Trim
        End Get
    End Property

    Public ReadOnly Property TelefonoAbitazione2() As String
        Get
            Return TextBoxTelefonoAbitazione2.Text.Trim
        End Get
    End Property

    Public ReadOnly Property eMail() As String
        Get
            Return TextBoxEMail.Text.Trim
        End Get
    End Property

    Public ReadOnly Property Dipartimento() As String
        Get
            Return TextBoxDipartimento.Text.Trim
        End Get
    End Property

    Public ReadOnly Property Ruolo() As String
        Get
            Return TextBoxRuolo.Text.Trim
        End Get
    End Property

#End Region

    Public Sub SfogliaPostazioneContatto()
        ' A new search form is created on every call. Its ShowDialogConDati receives the current
        ' connection settings and organisation SID.
        Dim FormSfogliaPostazioneContatto As New FormRicercaPostazione
        Dim RMSfogliaPostazionePostazioneContatto As DialogResult = DialogResult.Yes

        ' The dialog's result replaces the stored SID only when it is not GUID_NULLO. If the
        ' result is GUID_NULLO, the previous SID is kept, the panel is not reloaded and
        ' ValoriModificati is not raised.
        Dim NuovoSIDPostazione As Guid = FormSfogliaPostazioneContatto.ShowDialogConDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal)

        If NuovoSIDPostazione <> GUID_NULLO Then
            SIDPostazione_internal = NuovoSIDPostazione
            ' Reloading before raising the event means handlers that read the properties already
            ' see the new workstation's values.
            CaricaControlli()
            RaiseEvent ValoriModificati()
        End If
    End Sub

    ''' <summary>
    ''' Keeps the "not specified" label centred whenever the control resizes. For example, a width
    ''' of 400 with a 120-wide label gives Left = 200 - 60 = 140. The divisions produce Double
    ''' values that are converted back to Integer when assigned, so odd sizes are rounded.
    ''' </summary>
    Private Sub ControlloPostazioneContattoChiamata350_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        LabelPostazioneContattoNonSpecificata.Left = Me.Width / 2 - LabelPostazioneContattoNonSpecificata.Width / 2
        LabelPostazioneContattoNonSpecificata.Top = Me.Height / 2 - LabelPostazioneContattoNonSpecificata.Height / 2
    End Sub

End Class
