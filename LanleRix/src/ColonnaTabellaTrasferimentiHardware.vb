''' <summary>
''' Describes one column of the hardware transfer table. The constructor turns an
''' IndiceColonnaTabellaTrasferimentiHardware value into three texts that never change afterwards: a
''' fixed internal name, a column heading and a check-box label, the last two read from
''' My.Resources. Beside them the object holds mutable state that callers set through
''' SwMostraColonna, ForzaOrdineColonna and SpuntaSwColonnaProcessata: whether the column is shown,
''' its position and a processed flag. The internal name also builds ChiaveRegistroMostra, so one
''' string ties a column to the key returned for its visibility setting.
''' </summary>
Public Class ColonnaTabellaTrasferimentiHardware


#Region " Variabili private "

    ''' <summary>
    ''' Stored exactly as passed, even for a value the Select Case does not handle, so IndiceColonna
    ''' always returns the constructor argument.
    ''' </summary>
    Private IndiceColonnaInterno As IndiceColonnaTabellaTrasferimentiHardware
    ''' <summary>
    ''' Fixed literal, not a resource; it stays "" for an index with no Case, and then
    ''' ChiaveRegistroMostra returns just "Mostra".
    ''' </summary>
    Private NomeColonnaInterno As String = ""
    ''' <summary>
    ''' Short heading; for the origin and destination columns it is one resource, while
    ''' IntestazioneCheckBoxInterno is composed from several.
    ''' </summary>
    Private IntestazioneColonnaInterno As String = ""
    Private IntestazioneCheckBoxInterno As String = ""
    ''' <summary>
    ''' Starts False, so a column stays hidden until a caller sets SwMostraColonna.
    ''' </summary>
    Private SwMostraColonnaInterno As Boolean = False
    ''' <summary>
    ''' Starts at -1 and changes only through ForzaOrdineColonna.
    ''' </summary>
    Private OrdineColonnaInterno As Integer = -1
    Private SwColonnaEliminataInterno As Boolean = False
    ''' <summary>
    ''' Starts False and changes only through SpuntaSwColonnaProcessata.
    ''' </summary>
    Private SwColonnaProcessataInterno As Boolean = False

#End Region

#Region " Costruttore "

    ''' <summary>
    ''' Each Case sets the name and both texts together. An index that matches no Case raises no
    ''' error and leaves all three at their initial empty strings.
    ''' </summary>
    Sub New(ByVal IndiceColonna As IndiceColonnaTabellaTrasferimentiHardware, _
            ByVal VersioneDataBase As Version)

        Me.IndiceColonnaInterno = IndiceColonna

        Select Case IndiceColonna

            Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_ORGANIZZAZIONE
                Me.NomeColonnaInterno = "DescrizioneOrganizzazione"
                Me.IntestazioneColonnaInterno = My.Resources.Organizzazione
                Me.IntestazioneCheckBoxInterno = My.Resources.Descrizione_organizzazione


            Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_AREA_DA
                Me.NomeColonnaInterno = "DescrizioneAreaDa"
                Me.IntestazioneColonnaInterno = My.Resources.Area_provenienza
                ' The label is the resource text followed directly by "(", then the Provenienza
                ' text lowercased with the current culture, then ")". No space is inserted before
                ' the parenthesis.
                Me.IntestazioneCheckBoxInterno = My.Resources.Descrizione_area & "(" & My.Resources.Provenienza.ToLower & ")"

            Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_SITO_DA
                Me.NomeColonnaInterno = "DescrizioneSitoDa"
                Me.IntestazioneColonnaInterno = My.Resources.Sito_provenienza
                Me.IntestazioneCheckBoxInterno = My.Resources.Descrizione_sito & "(" & My.Resources.Provenienza.ToLower & ")"

            Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_BUILDING_DA
                Me.NomeColonnaInterno = "DescrizioneBuildingDa"
                Me.IntestazioneColonnaInterno = My.Resources.Building_provenienza
                Me.IntestazioneCheckBoxInterno = My.Resources.Descrizione_building & "(" & My.Resources.Provenienza.ToLower & ")"

            Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_PIANO_DA
                Me.NomeColonnaInterno = "DescrizionePianoDa"
                Me.IntestazioneColonnaInterno = My.Resources.Piano_provenienza
                Me.IntestazioneCheckBoxInterno = My.Resources.Descrizione_piano & "(" & My.Resources.Provenienza.ToLower & ")"

            Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_ROOM_DA
                Me.NomeColonnaInterno = "DescrizioneRoomDa"
                Me.IntestazioneColonnaInterno = My.Resources.Room_provenienza
                Me.IntestazioneCheckBoxInterno = My.Resources.Descrizione_room & "(" & My.Resources.Provenienza.ToLower & ")"

            Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_POSTAZIONE_DA
                Me.NomeColonnaInterno = "DescrizionePostazioneDa"
                Me.IntestazioneColonnaInterno = My.Resources.Postazione_provenienza
                Me.IntestazioneCheckBoxInterno = My.Resources.Descrizione_postazione & "(" & My.Resources.Provenienza.ToLower & ")"


            ' The A columns mirror the Da ones. They swap each *_provenienza heading for its
            ' *_destinazione counterpart and Provenienza for Destinazione in the label, so
            ' matching columns in the two groups share the same label prefix resource.
            Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_AREA_A
                Me.NomeColonnaInterno = "DescrizioneAreaA"
                Me.IntestazioneColonnaInterno = My.Resources.Area_destinazione
                Me.IntestazioneCheckBoxInterno = My.Resources.Descrizione_area & "(" & My.Resources.Destinazione.ToLower & ")"

            Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_SITO_A
                Me.NomeColonnaInterno = "DescrizioneSitoA"
                Me.IntestazioneColonnaInterno = My.Resources.Sito_destinazione
                Me.IntestazioneCheckBoxInterno = My.Resources.Descrizione_sito & "(" & My.Resources.Destinazione.ToLower & ")"

            Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_BUILDING_A
                Me.NomeColonnaInterno = "DescrizioneBuildingA"
                Me.IntestazioneColonnaInterno = My.Resources.Building_destinazione
                Me.IntestazioneCheckBoxInterno = My.Resources.Descrizione_building & "(" & My.Resources.Destinazione.ToLower & ")"

            Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_PIANO_A
                Me.NomeColonnaInterno = "DescrizionePianoA"
                Me.IntestazioneColonnaInterno = My.Resources.Piano_destinazione
                Me.IntestazioneCheckBoxInterno = My.Resources.Descrizione_piano & "(" & My.Resources.Destinazione.ToLower & ")"

            Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_ROOM_A
                Me.NomeColonnaInterno = "DescrizioneRoomA"
                Me.IntestazioneColonnaInterno = My.Resources.Room_destinazione
                Me.IntestazioneCheckBoxInterno = My.Resources.Descrizione_room & "(" & My.Resources.Destinazione.ToLower & ")"

            Case IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_POSTAZIONE_A
                Me.NomeColonnaInterno = "DescrizionePostazioneA"
                Me.IntestazioneColonnaInterno = My.Resources.Postazione_destinazione
                Me.IntestazioneCheckBoxInterno = My.Resources.Descrizione_postazione & "(" & My.Resources.Destinazione.ToLower & ")"

            ' The last three columns take the heading and the label from two separate plain
            ' resources, with no composed suffix.
            Case IndiceColonnaTabellaTrasferimentiHardware.CAUSALE_TRASFERIMENTO
                Me.NomeColonnaInterno = "CausaleTrasferimento"
                Me.IntestazioneColonnaInterno = My.Resources.Causale
                Me.IntestazioneCheckBoxInterno = My.Resources.Causale_del_trasferimento

            Case IndiceColonnaTabellaTrasferimentiHardware.LOGIN_OPERATORE_MODIFICA
                Me.NomeColonnaInterno = "LoginOperatoreModifica"
                Me.IntestazioneColonnaInterno = My.Resources.Operatore
                Me.IntestazioneCheckBoxInterno = My.Resources.Operatore_trasferimento

            Case IndiceColonnaTabellaTrasferimentiHardware.DATA_MODIFICA
                Me.NomeColonnaInterno = "DataModifica"
                Me.IntestazioneColonnaInterno = My.Resources.Data
                Me.IntestazioneCheckBoxInterno = My.Resources.Data_trasferimento

        End Select

    End Sub

#End Region

#Region " Proprieta' "

    ReadOnly Property IndiceColonna() As IndiceColonnaTabellaTrasferimentiHardware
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
    ''' Rebuilt on every read by putting "Mostra" before the column name. For example,
    ''' DESCRIZIONE_AREA_DA gives "MostraDescrizioneAreaDa", so renaming a column's literal name
    ''' also changes this key.
    ''' </summary>
    ReadOnly Property ChiaveRegistroMostra() As String
        Get
            Return "Mostra" & Me.NomeColonnaInterno
        End Get
    End Property

    ''' <summary>
    ''' The only property with a setter. It accepts any value and has no side effects.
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
    ''' Returns -1 until ForzaOrdineColonna has been called.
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
    ''' Stores the value with no range or uniqueness check, so two columns can receive the same
    ''' order, and a negative order is kept as given.
    ''' </summary>
    Sub ForzaOrdineColonna(ByVal NuovoOrdine As Integer)

        Me.OrdineColonnaInterno = NuovoOrdine

    End Sub


    ''' <summary>
    ''' Copies the given value, so passing False clears the flag again.
    ''' </summary>
    Sub SpuntaSwColonnaProcessata(ByVal Valore As Boolean)

        Me.SwColonnaProcessataInterno = Valore

    End Sub

#End Region

End Class
