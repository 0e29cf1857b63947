''' <summary>
''' One grid column: its fixed internal name, its localized header and check-box label, and its
''' visibility and order state.
''' </summary>
Public Class ColonnaTabellaTrasferimentiPostazioniPerRoom
''' <summary>
''' Column identity, set once in the constructor; the table builds its list in enum order, so this
''' value also equals the column's position in that list.
''' </summary>
Dim IndiceColonnaInterno As IndiceColonnaTabellaTrasferimentiPostazioniPerRoom
Dim NomeColonnaInterno As String = ""
Dim IntestazioneColonnaInterno As String = ""
Dim IntestazioneCheckBoxInterno As String = ""
''' <summary>
''' Starts hidden. When no visibility key is stored, the table switches on only its five default
''' columns, so every other column keeps this False.
''' </summary>
Dim SwMostraColonnaInterno As Boolean = False
''' <summary>
''' The table stores the order as a two-digit value name, "Colonna" followed by the order padded to
''' two digits, so orders are meant to stay within 0 to 99.
''' </summary>
Dim OrdineColonnaInterno As Integer = -1
Dim SwColonnaEliminataInterno As Boolean = False
''' <summary>
''' Distinct from visibility and order: this only records whether the table's order loader has given
''' the column a slot yet.
''' </summary>
Dim SwColonnaProcessataInterno As Boolean = False
''' <summary>
''' Maps the index to its internal name and resource strings; an index with no Case keeps empty
''' strings. The name is the registry key for this column. Renaming it makes a saved layout lose the
''' column's visibility and order: the column then reads as hidden and is appended at the end.
''' </summary>
Sub New(ByVal IndiceColonna As IndiceColonnaTabellaTrasferimentiPostazioniPerRoom, ByVal VersioneDataBase As Version)
    IndiceColonnaInterno = IndiceColonna
    ' The table creates one instance for every value from PRIMA_COLONNA to ULTIMA_COLONNA, so each
    ' value in that range needs its own Case here to get a registry name and labels.
    Select Case IndiceColonna
        Case IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_ORGANIZZAZIONE
            ' The table compares stored names with this one after trimming and upper-casing both,
            ' so only spelling matters, not case. The same name is also the data written under
            ' each ColonnaNN order value.
            NomeColonnaInterno = "DescrizioneOrganizzazione"
            ' The header appears above the grid column; the check-box label is the longer text for
            ' choosing which columns to show, so the two can differ.
            IntestazioneColonnaInterno = My.Resources.Organizzazione
            IntestazioneCheckBoxInterno = My.Resources.Descrizione_organizzazione
        Case IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_POSTAZIONE
            NomeColonnaInterno = "DescrizionePostazione"
            IntestazioneColonnaInterno = My.Resources.Postazione
            IntestazioneCheckBoxInterno = My.Resources.Descrizione_postazione
        Case IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_AREA_INGRESSO
            NomeColonnaInterno = "DescrizioneAreaIngresso"
            ' Ingress columns use the Provenienza resources and egress columns use the
            ' Destinazione ones, so each location kind appears twice.
            IntestazioneColonnaInterno = My.Resources.Area_provenienza
            ' The check-box label adds the lower-cased direction in brackets, so the ingress and
            ' egress columns of the same kind get different labels.
            IntestazioneCheckBoxInterno = My.Resources.Descrizione_area & "(" & My.Resources.Provenienza.ToLower & ")"
        Case IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_SITO_INGRESSO
            NomeColonnaInterno = "DescrizioneSitoIngresso"
            IntestazioneColonnaInterno = My.Resources.Sito_provenienza
            IntestazioneCheckBoxInterno = My.Resources.Descrizione_sito & "(" & My.Resources.Provenienza.ToLower & ")"
        Case IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_BUILDING_INGRESSO
            NomeColonnaInterno = "DescrizioneBuildingIngresso"
            IntestazioneColonnaInterno = My.Resources.Building_provenienza
            IntestazioneCheckBoxInterno = My.Resources.Descrizione_building & "(" & My.Resources.Provenienza.ToLower & ")"
        Case IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_PIANO_INGRESSO
            NomeColonnaInterno = "DescrizionePianoIngresso"
            IntestazioneColonnaInterno = My.Resources.Piano_provenienza
            IntestazioneCheckBoxInterno = My.Resources.Descrizione_piano & "(" & My.Resources.Provenienza.ToLower & ")"
        Case IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_ROOM_INGRESSO
            NomeColonnaInterno = "DescrizioneRoomIngresso"
            IntestazioneColonnaInterno = My.Resources.Room_provenienza
            IntestazioneCheckBoxInterno = My.Resources.Descrizione_room & "(" & My.Resources.Provenienza.ToLower & ")"
        Case IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_AREA_USCITA
            NomeColonnaInterno = "DescrizioneAreaUscita"
            IntestazioneColonnaInterno = My.Resources.Area_destinazione
            IntestazioneCheckBoxInterno = My.Resources.Descrizione_area & "(" & My.Resources.Destinazione.ToLower & ")"
        Case IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_SITO_USCITA
            NomeColonnaInterno = "DescrizioneSitoUscita"
            IntestazioneColonnaInterno = My.Resources.Sito_destinazione
            IntestazioneCheckBoxInterno = My.Resources.Descrizione_sito & "(" & My.Resources.Destinazione.ToLower & ")"
        Case IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_BUILDING_USCITA
            NomeColonnaInterno = "DescrizioneBuildingUscita"
            IntestazioneColonnaInterno = My.Resources.Building_destinazione
            IntestazioneCheckBoxInterno = My.Resources.Descrizione_building & "(" & My.Resources.Destinazione.ToLower & ")"
        Case IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_PIANO_USCITA
            NomeColonnaInterno = "DescrizionePianoUscita"
            IntestazioneColonnaInterno = My.Resources.Piano_destinazione
            IntestazioneCheckBoxInterno = My.Resources.Descrizione_piano & "(" & My.Resources.Destinazione.ToLower & ")"
        Case IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_ROOM_USCITA
            NomeColonnaInterno = "DescrizioneRoomUscita"
            IntestazioneColonnaInterno = My.Resources.Room_destinazione
            IntestazioneCheckBoxInterno = My.Resources.Descrizione_room & "(" & My.Resources.Destinazione.ToLower & ")"
        Case IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.CAUSALE_INGRESSO
            NomeColonnaInterno = "CausaleIngresso"
            IntestazioneColonnaInterno = My.Resources.Causale_ingresso
            ' The header already names the direction, so the same resource serves as the check-box
            ' label with no suffix.
            IntestazioneCheckBoxInterno = My.Resources.Causale_ingresso
        Case IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.CAUSALE_USCITA
            NomeColonnaInterno = "CausaleUscita"
            IntestazioneColonnaInterno = My.Resources.Causale_uscita
            IntestazioneCheckBoxInterno = My.Resources.Causale_uscita
        Case IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.LOGIN_OPERATORE_INGRESSO
            NomeColonnaInterno = "LoginOperatoreIngresso"
            IntestazioneColonnaInterno = My.Resources.Operatore_ingresso
            ' Unlike the location columns above, these labels put a space before the bracket.
            IntestazioneCheckBoxInterno = My.Resources.Login_operatore & " (" & My.Resources.Ingresso.ToLower & ")"
        ' Date columns, like the reason columns, reuse one resource for both texts.
        Case IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DATA_INGRESSO
            NomeColonnaInterno = "DataIngresso"
            IntestazioneColonnaInterno = My.Resources.Data_ingresso
            IntestazioneCheckBoxInterno = My.Resources.Data_ingresso
        Case IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.LOGIN_OPERATORE_USCITA
            NomeColonnaInterno = "LoginOperatoreUscita"
            IntestazioneColonnaInterno = My.Resources.Operatore_uscita
            IntestazioneCheckBoxInterno = My.Resources.Login_operatore & " (" & My.Resources.Uscita.ToLower & ")"
        Case IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DATA_USCITA
            NomeColonnaInterno = "DataUscita"
            IntestazioneColonnaInterno = My.Resources.Data_uscita
            IntestazioneCheckBoxInterno = My.Resources.Data_uscita
    End Select
End Sub

''' <summary>
''' ColonnaPerIndice returns the list element at this index, which the table's list order keeps
''' equal to this column.
''' </summary>
Public ReadOnly Property IndiceColonna() As IndiceColonnaTabellaTrasferimentiPostazioniPerRoom
    Get
        Return IndiceColonnaInterno
    End Get
End Property
''' <summary>
''' The table's lookups by name go through this value, including ColonnaPerNome, NomeColonnaValido
''' and the order swaps.
''' </summary>
Public ReadOnly Property NomeColonna() As String
    Get
        Return NomeColonnaInterno
    End Get
End Property
''' <summary>
''' Read-only: each text is fixed by the index passed to the constructor and cannot be changed
''' later.
''' </summary>
Public ReadOnly Property IntestazioneColonna() As String
    Get
        Return IntestazioneColonnaInterno
    End Get
End Property
Public ReadOnly Property IntestazioneCheckBox() As String
    Get
        Return IntestazioneCheckBoxInterno
    End Get
End Property
''' <summary>
''' Registry value name for visibility, e.g. "MostraDataUscita" for the DataUscita column.
''' </summary>
Public ReadOnly Property ChiaveRegistroMostra() As String
    Get
        ' Built on every call from the internal name, so renaming the column also renames its
        ' visibility value and leaves the saved one unread.
        Return "Mostra" & NomeColonnaInterno
    End Get
End Property
''' <summary>
''' Changing this only alters memory. The registry is updated only when the table calls
''' ScriviChiaveMostraColonne.
''' </summary>
Public Property SwMostraColonna() As Boolean
    Get
        Return SwMostraColonnaInterno
    End Get
    Set(ByVal Valore As Boolean)
        ' No validation. LeggiChiaveMostraColonne sets the stored value, or True for the five
        ' default columns when nothing is stored.
        SwMostraColonnaInterno = Valore
    End Set
End Property
Public ReadOnly Property SwColonnaEliminata() As Boolean
    Get
        Return SwColonnaEliminataInterno
    End Get
End Property
''' <summary>
''' Stays -1 until an order is assigned.
''' </summary>
Public ReadOnly Property OrdineColonna() As Integer
    Get
        ' After the table loads a stored order, orders run without gaps from zero. This holds only
        ' while no two columns share an order.
        Return OrdineColonnaInterno
    End Get
End Property
''' <summary>
''' Scratch flag, set and cleared only while LeggiChiaveOrdineColonne matches stored slots.
''' </summary>
Public ReadOnly Property SwColonnaProcessata() As Boolean
    Get
        ' The table reads this after matching stored slots to decide which columns to append after
        ' the highest stored slot.
        Return SwColonnaProcessataInterno
    End Get
End Property
''' <summary>
''' Does not check other columns; the caller keeps orders unique.
''' </summary>
Public Sub ForzaOrdineColonna(ByVal NuovoOrdine As Integer)
    ' The table's initial loaders and its order swaps all use this setter. Each swap changes two
    ' columns, so one assignment can leave a duplicate until the other column is moved.
    OrdineColonnaInterno = NuovoOrdine
End Sub
Public Sub SpuntaSwColonnaProcessata(ByVal Valore As Boolean)
    ' The table first clears every column's flag and then sets it when the column's stored name is
    ' accepted. Columns still False after that are appended in index order.
    SwColonnaProcessataInterno = Valore
End Sub

End Class
