''' <summary>
''' Describes one column of the per-workstation hardware transfer table, where each transfer is
''' split into a loading step (Caricamento) and an unloading step (Scaricamento). The constructor
''' maps an IndiceColonnaTabellaTrasferimentiHardwarePerPostazione value to a literal internal name,
''' a heading and a check-box label, and these three are then fixed. Display position, visibility
''' and a processed flag stay mutable through ForzaOrdineColonna, SwMostraColonna and
''' SpuntaSwColonnaProcessata. ChiaveRegistroMostra is derived from the internal name each time it
''' is read, so both the key and the name depend on the same Case branch.
''' </summary>
Public Class ColonnaTabellaTrasferimentiHardwarePerPostazione


#Region " Variabili private "

    ''' <summary>
    ''' Kept as given even when no Case handles the value, so IndiceColonna always returns the
    ''' constructor argument.
    ''' </summary>
    Private IndiceColonnaInterno As IndiceColonnaTabellaTrasferimentiHardwarePerPostazione
    ''' <summary>
    ''' Literal identifier set by the matching Case. For an unhandled index it stays "", and
    ''' ChiaveRegistroMostra then returns only "Mostra".
    ''' </summary>
    Private NomeColonnaInterno As String = ""
    ''' <summary>
    ''' Heading text; for the causale and date columns it is the same resource as the check-box
    ''' label.
    ''' </summary>
    Private IntestazioneColonnaInterno As String = ""
    Private IntestazioneCheckBoxInterno As String = ""
    ''' <summary>
    ''' False by default, so every column starts hidden until a caller sets SwMostraColonna.
    ''' </summary>
    Private SwMostraColonnaInterno As Boolean = False
    ''' <summary>
    ''' -1 until ForzaOrdineColonna assigns a position.
    ''' </summary>
    Private OrdineColonnaInterno As Integer = -1
    Private SwColonnaEliminataInterno As Boolean = False
    ''' <summary>
    ''' False until SpuntaSwColonnaProcessata sets it.
    ''' </summary>
    Private SwColonnaProcessataInterno As Boolean = False

#End Region

#Region " Costruttore "

    ''' <summary>
    ''' Selects the three texts for the given index. An index without a Case raises no error and
    ''' leaves the name and both texts as empty strings.
    ''' </summary>
    Sub New(ByVal IndiceColonna As IndiceColonnaTabellaTrasferimentiHardwarePerPostazione, _
            ByVal VersioneDataBase As Version)

        Me.IndiceColonnaInterno = IndiceColonna

        Select Case IndiceColonna

            Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_ORGANIZZAZIONE
                Me.NomeColonnaInterno = "DescrizioneOrganizzazione"
                Me.IntestazioneColonnaInterno = My.Resources.Organizzazione
                Me.IntestazioneCheckBoxInterno = My.Resources.Descrizione_organizzazione

            ' The hardware column takes its heading from the Oggetto resource, while its label
            ' uses Descrizione_hardware.
            Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_HARDWARE
                Me.NomeColonnaInterno = "DescrizioneHardware"
                Me.IntestazioneColonnaInterno = My.Resources.Oggetto
                Me.IntestazioneCheckBoxInterno = My.Resources.Descrizione_hardware


            ' The loading columns reuse the *_provenienza headings and add the lowercased
            ' Provenienza text in parentheses to the label. The label has no space before "(", so
            ' it reads as "<description resource>(<provenienza in lower case>)".
            Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_AREA_CARICAMENTO
                Me.NomeColonnaInterno = "DescrizioneAreaCaricamento"
                Me.IntestazioneColonnaInterno = My.Resources.Area_provenienza
                Me.IntestazioneCheckBoxInterno = My.Resources.Descrizione_area & "(" & My.Resources.Provenienza.ToLower & ")"

            Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_SITO_CARICAMENTO
                Me.NomeColonnaInterno = "DescrizioneSitoCaricamento"
                Me.IntestazioneColonnaInterno = My.Resources.Sito_provenienza
                Me.IntestazioneCheckBoxInterno = My.Resources.Descrizione_sito & "(" & My.Resources.Provenienza.ToLower & ")"

            Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_BUILDING_CARICAMENTO
                Me.NomeColonnaInterno = "DescrizioneBuildingCaricamento"
                Me.IntestazioneColonnaInterno = My.Resources.Building_provenienza
                Me.IntestazioneCheckBoxInterno = My.Resources.Descrizione_building & "(" & My.Resources.Provenienza.ToLower & ")"

            Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_PIANO_CARICAMENTO
                Me.NomeColonnaInterno = "DescrizionePianoCaricamento"
                Me.IntestazioneColonnaInterno = My.Resources.Piano_provenienza
                Me.IntestazioneCheckBoxInterno = My.Resources.Descrizione_piano & "(" & My.Resources.Provenienza.ToLower & ")"

            Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_ROOM_CARICAMENTO
                Me.NomeColonnaInterno = "DescrizioneRoomCaricamento"
                Me.IntestazioneColonnaInterno = My.Resources.Room_provenienza
                Me.IntestazioneCheckBoxInterno = My.Resources.Descrizione_room & "(" & My.Resources.Provenienza.ToLower & ")"

            Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_POSTAZIONE_CARICAMENTO
                Me.NomeColonnaInterno = "DescrizionePostazioneCaricamento"
                Me.IntestazioneColonnaInterno = My.Resources.Postazione_provenienza
                Me.IntestazioneCheckBoxInterno = My.Resources.Descrizione_postazione & "(" & My.Resources.Provenienza.ToLower & ")"


            ' The unloading columns pair with the loading ones: *_destinazione headings, and
            ' Destinazione lowercased in the label suffix.
            Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_AREA_SCARICAMENTO
                Me.NomeColonnaInterno = "DescrizioneAreaScaricamento"
                Me.IntestazioneColonnaInterno = My.Resources.Area_destinazione
                Me.IntestazioneCheckBoxInterno = My.Resources.Descrizione_area & "(" & My.Resources.Destinazione.ToLower & ")"

            Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_SITO_SCARICAMENTO
                Me.NomeColonnaInterno = "DescrizioneSitoScaricamento"
                Me.IntestazioneColonnaInterno = My.Resources.Sito_destinazione
                Me.IntestazioneCheckBoxInterno = My.Resources.Descrizione_sito & "(" & My.Resources.Destinazione.ToLower & ")"

            Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_BUILDING_SCARICAMENTO
                Me.NomeColonnaInterno = "DescrizioneBuildingScaricamento"
                Me.IntestazioneColonnaInterno = My.Resources.Building_destinazione
                Me.IntestazioneCheckBoxInterno = My.Resources.Descrizione_building & "(" & My.Resources.Destinazione.ToLower & ")"

            Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_PIANO_SCARICAMENTO
                Me.NomeColonnaInterno = "DescrizionePianoScaricamento"
                Me.IntestazioneColonnaInterno = My.Resources.Piano_destinazione
                Me.IntestazioneCheckBoxInterno = My.Resources.Descrizione_piano & "(" & My.Resources.Destinazione.ToLower & ")"

            Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_ROOM_SCARICAMENTO
                Me.NomeColonnaInterno = "DescrizioneRoomScaricamento"
                Me.IntestazioneColonnaInterno = My.Resources.Room_destinazione
                Me.IntestazioneCheckBoxInterno = My.Resources.Descrizione_room & "(" & My.Resources.Destinazione.ToLower & ")"

            Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_POSTAZIONE_SCARICAMENTO
                Me.NomeColonnaInterno = "DescrizionePostazioneScaricamento"
                Me.IntestazioneColonnaInterno = My.Resources.Postazione_destinazione
                Me.IntestazioneCheckBoxInterno = My.Resources.Descrizione_postazione & "(" & My.Resources.Destinazione.ToLower & ")"


            ' The causale columns pass one resource to both heading and label, so the check box
            ' shows the same text as the column heading.
            Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.CAUSALE_CARICAMENTO
                Me.NomeColonnaInterno = "CausaleCaricamento"
                Me.IntestazioneColonnaInterno = My.Resources.Causale_caricamento
                Me.IntestazioneCheckBoxInterno = My.Resources.Causale_caricamento

            Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.CAUSALE_SCARICAMENTO
                Me.NomeColonnaInterno = "CausaleScaricamento"
                Me.IntestazioneColonnaInterno = My.Resources.Causale_scaricamento
                Me.IntestazioneCheckBoxInterno = My.Resources.Causale_scaricamento

            ' Unlike the location labels, this suffix is preceded by a space, giving
            ' "<Login_operatore> (<creazione in lower case>)". It uses the Creazione resource
            ' rather than a Caricamento one.
            Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.LOGIN_OPERATORE_CARICAMENTO
                Me.NomeColonnaInterno = "LoginOperatoreCaricamento"
                Me.IntestazioneColonnaInterno = My.Resources.Operatore_caricamento
                Me.IntestazioneCheckBoxInterno = My.Resources.Login_operatore & " (" & My.Resources.Creazione.ToLower & ")"

            ' The date columns use one resource for both texts, as the causale columns do.
            Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DATA_CARICAMENTO
                Me.NomeColonnaInterno = "DataCaricamento"
                Me.IntestazioneColonnaInterno = My.Resources.Data_caricamento
                Me.IntestazioneCheckBoxInterno = My.Resources.Data_caricamento

            ' Built like the loading login label, with a space before the parenthesis, but the
            ' suffix comes from the Scaricamento resource lowercased.
            Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.LOGIN_OPERATORE_SCARICAMENTO
                Me.NomeColonnaInterno = "LoginOperatoreScaricamento"
                Me.IntestazioneColonnaInterno = My.Resources.Operatore_scaricamento
                Me.IntestazioneCheckBoxInterno = My.Resources.Login_operatore & " (" & My.Resources.Scaricamento.ToLower & ")"

            Case IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DATA_SCARICAMENTO
                Me.NomeColonnaInterno = "DataScaricamento"
                Me.IntestazioneColonnaInterno = My.Resources.Data_scaricamento
                Me.IntestazioneCheckBoxInterno = My.Resources.Data_scaricamento

        End Select


    End Sub

#End Region

#Region " Proprieta' "

    ReadOnly Property IndiceColonna() As IndiceColonnaTabellaTrasferimentiHardwarePerPostazione
        Get
            Return Me.IndiceColonnaInterno
        End Get
    End Property

    ReadOnly Property NomeColonna() As String
        Get
            Return Me.NomeColonnaInterno
        End Get
    End Property

    ReadOnly Property IntestazioneColonna() As String
        Get
            Return Me.IntestazioneColonnaInterno
        End Get
    End Property

    ReadOnly Property IntestazioneCheckBox() As String
        Get
            Return Me.IntestazioneCheckBoxInterno
        End Get
    End Property

    ''' <summary>
    ''' Prefixes "Mostra" to the literal name on each read. For example,
    ''' DESCRIZIONE_SITO_SCARICAMENTO gives "MostraDescrizioneSitoScaricamento". Changing a literal
    ''' in the constructor therefore changes the matching key as well.
    ''' </summary>
    ReadOnly Property ChiaveRegistroMostra() As String
        Get
            Return "Mostra" & Me.NomeColonnaInterno
        End Get
    End Property

    ''' <summary>
    ''' The only writable property; it stores the value with no checks or side effects.
    ''' </summary>
    Property SwMostraColonna() As Boolean
        Get
            Return Me.SwMostraColonnaInterno
        End Get
        Set(ByVal Valore As Boolean)
            Me.SwMostraColonnaInterno = Valore
        End Set
    End Property

    ReadOnly Property SwColonnaEliminata() As Boolean
        Get
            Return Me.SwColonnaEliminataInterno
        End Get
    End Property

    ''' <summary>
    ''' Holds whatever ForzaOrdineColonna last stored, or -1 if it was never called.
    ''' </summary>
    ReadOnly Property OrdineColonna() As Integer
        Get
            Return Me.OrdineColonnaInterno
        End Get
    End Property

    ReadOnly Property SwColonnaProcessata() As Boolean
        Get
            Return Me.SwColonnaProcessataInterno
        End Get

    End Property

#End Region

#Region " Metodi "


    ''' <summary>
    ''' No validation: negative values and the same order on several columns are accepted as given.
    ''' </summary>
    Sub ForzaOrdineColonna(ByVal NuovoOrdine As Integer)

        Me.OrdineColonnaInterno = NuovoOrdine

    End Sub


    ''' <summary>
    ''' Assigns the given value directly, so False resets the processed flag.
    ''' </summary>
    Sub SpuntaSwColonnaProcessata(ByVal Valore As Boolean)

        Me.SwColonnaProcessataInterno = Valore

    End Sub

#End Region

End Class
