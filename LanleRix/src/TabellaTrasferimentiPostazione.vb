' Holds the columns of a station-transfer table, with each column's visibility flag and display
' order, and saves both under the current user's Software registry key for the table. Settings go
' either in the main MostraColonne and OrdineColonne keys or under Layouts\<name>. Building the
' table creates one column object per enum value from PRIMA_COLONNA to ULTIMA_COLONNA, loads
' visibility, then loads order, and writes defaults back when a key is missing. Every loop
' addresses columns by list position using those enum values, so the code relies on them matching
' positions 0, 1, 2 and so on. The reorder methods swap order numbers between two columns, while
' the load path assigns them directly.
Imports Microsoft.Win32
Imports LanleRix.Applicazione.Variabili

#Region " TabellaTrasferimentiOrdini "

''' <summary>
''' Owns the column objects and offers lookups by position, name and order. After loading, order
''' numbers run once each over the positions 0 to the last.
''' </summary>
Public Class TabellaTrasferimentiPostazione

  Private VersioneDatabaseInterno As Version
  ''' <summary>
  ''' Filled in enum order by the constructor, so position n holds the column whose enum value
  ''' converts to n.
  ''' </summary>
  Private ListaColonneInterno As New List(Of ColonnaTabellaTrasferimentiPostazione)
  ''' <summary>
  ''' Maps a saved slot number to an upper-case column name, and is filled while reading
  ''' OrdineColonne. Its keys are sorted, so Values(i) gives the i-th column in display order even
  ''' when slot numbers have gaps.
  ''' </summary>
  Private SortedListOrdiniColonna As New SortedList(Of Integer, String)
  ''' <summary>
  ''' Maps an upper-case column name to its slot. Add throws on a name saved in two slots, so only
  ''' the first slot counts.
  ''' </summary>
  Private SortedListNomiColonna As New SortedList(Of String, Integer)

  Public Sub New(ByVal VersioneDatabase As Version)

    VersioneDatabaseInterno = VersioneDatabase

    'Crea la lista delle colonne
    For Colonna As IndiceColonnaTabellaTrasferimentiPostazione = PRIMA_COLONNA To ULTIMA_COLONNA
      ' Aggiunge la colonna
      ListaColonneInterno.Add(New ColonnaTabellaTrasferimentiPostazione(Colonna, VersioneDatabase))
    Next

    'Legge le chiavi "MostraColonne"
    LeggiChiaveMostraColonne()

    'Legge le chiavi "OrdineColonne"
    LeggiChiaveOrdineColonne()

  End Sub

  Public ReadOnly Property PRIMA_COLONNA() As IndiceColonnaTabellaTrasferimentiPostazione
    Get
      Return IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_ORGANIZZAZIONE
    End Get
  End Property

  Public ReadOnly Property ULTIMA_COLONNA() As IndiceColonnaTabellaTrasferimentiPostazione
    Get
      Return IndiceColonnaTabellaTrasferimentiPostazione.DATA_MODIFICA
    End Get
  End Property

  Public Function LayoutGiàPresente(ByVal NomeLayout As String) As Boolean

    Dim SwRitorno As Boolean = False
    ' Opens the layout key read-only to test that it exists. The name is used as given, without
    ' the Trim the read and write methods apply, so surrounding spaces name a different key.
    If Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaTrasferimentiPostazione\Layouts\" + NomeLayout, False) IsNot Nothing Then SwRitorno = True
    Return SwRitorno

  End Function

  ''' <summary>
  ''' Saves each column's visibility flag as a value named Mostra plus the column name. It writes to
  ''' the main MostraColonne key, or to Layouts\&lt;name&gt;\MostraColonne when a name is given. The
  ''' program's Software key must already exist; only Tabelle and the table key are created on
  ''' demand.
  ''' </summary>
  Public Sub ScriviChiaveMostraColonne(Optional ByVal NomeLayout As String = "")

    Dim RegistroUtenteCorrente As RegistryKey
    Dim RegistroProgramma As RegistryKey
    Dim RegistroTabelle As RegistryKey
    Dim RegistroDefault As RegistryKey

    NomeLayout = Trim(NomeLayout)

    ' Legge il registro dell'utente corrente
    RegistroUtenteCorrente = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)

    ' Cerca la chiave tabelle
    RegistroTabelle = RegistroUtenteCorrente.OpenSubKey("Tabelle", True)

    ' Verifica se è la prima scrittura
    If RegistroTabelle Is Nothing Then

      '  Crea la chiave
      RegistroTabelle = RegistroUtenteCorrente.CreateSubKey("Tabelle")

    End If

    ' Cerca la chiave della prima tabella
    RegistroProgramma = RegistroTabelle.OpenSubKey("TabellaTrasferimentiPostazione", True)

    ' Verifica se è la prima scrittura
    If RegistroProgramma Is Nothing Then

      '  Crea la chiave
      RegistroProgramma = RegistroTabelle.CreateSubKey("TabellaTrasferimentiPostazione")

    End If

    If RegistroProgramma Is Nothing = False Then

      If Trim(NomeLayout) <> "" Then

        Try
          ' DeleteSubKey throws when the key is missing or still has subkeys, and the error is
          ' ignored. CreateSubKey then opens any key that survived, so SetValue simply overwrites
          ' its values.
          RegistroProgramma.DeleteSubKey("Layouts\" + NomeLayout)
        Catch ex As Exception
        End Try

        RegistroDefault = RegistroProgramma.CreateSubKey("Layouts\" + NomeLayout + "\MostraColonne")

      Else

        Try
          RegistroProgramma.DeleteSubKey("MostraColonne")
        Catch ex As Exception
        End Try

        RegistroDefault = RegistroProgramma.CreateSubKey("MostraColonne")

      End If

      ' Scorre la lista delle colonne

      For NumeroColonna As Integer = PRIMA_COLONNA To ULTIMA_COLONNA

        'Scrive il registro
        RegistroDefault.SetValue(ListaColonneInterno.ToArray()(NumeroColonna).ChiaveRegistroMostra, ListaColonneInterno.ToArray()(NumeroColonna).SwMostraColonna)

      Next

      RegistroDefault.Close()
      RegistroProgramma.Close()
      RegistroTabelle.Close()
      RegistroUtenteCorrente.Close()

    End If

  End Sub

  ''' <summary>
  ''' Saves the display order as values named Colonna plus the two-digit OrdineColonna, each holding
  ''' the column name; for example, order 7 gives Colonna07 = DataModifica. Both scratch maps are
  ''' cleared first, so after a save they stay empty until the next read.
  ''' </summary>
  Friend Sub ScriviChiaveOrdineColonne(Optional ByVal NomeLayout As String = "")

    Dim RegistroUtenteCorrente As RegistryKey
    Dim RegistroProgramma As RegistryKey
    Dim RegistroTabelle As RegistryKey
    Dim RegistroDefault As RegistryKey
    Dim NomeChiave As String

    SortedListNomiColonna.Clear()
    SortedListOrdiniColonna.Clear()

    NomeLayout = Trim(NomeLayout)

    ' Legge il registro dell'utente corrente
    RegistroUtenteCorrente = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)

    ' Cerca la chiave tabelle
    RegistroTabelle = RegistroUtenteCorrente.OpenSubKey("Tabelle", True)

    ' Verifica se è la prima scrittura
    If RegistroTabelle Is Nothing Then

      ' Crea la chiave
      RegistroTabelle = RegistroUtenteCorrente.CreateSubKey("Tabelle")

    End If

    ' Cerca la chiave della prima tabella
    RegistroProgramma = RegistroTabelle.OpenSubKey("TabellaTrasferimentiPostazione", True)

    ' Verifica se è la prima scrittura
    If RegistroProgramma Is Nothing Then

      ' Crea la chiave
      RegistroProgramma = RegistroTabelle.CreateSubKey("TabellaTrasferimentiPostazione")

    End If

    If RegistroProgramma Is Nothing = False Then

      If Trim(NomeLayout) <> "" Then

        Try
          RegistroProgramma.DeleteSubKey("Layouts\" + NomeLayout)
        Catch ex As Exception
        End Try

        RegistroDefault = RegistroProgramma.CreateSubKey("Layouts\" + NomeLayout + "\OrdineColonne")

      Else

        Try
          RegistroProgramma.DeleteSubKey("OrdineColonne")
        Catch ex As Exception
        End Try

        RegistroDefault = RegistroProgramma.CreateSubKey("OrdineColonne")

      End If

      ' Scorre la lista delle colonne

      For NumeroColonna As Integer = PRIMA_COLONNA To ULTIMA_COLONNA

        ' Scrive il registro
        Try
          ' Right keeps the last two characters, so order 3 gives Colonna03, 12 gives Colonna12
          ' and the unset order -1 gives Colonna-1. Two columns with the same order write the same
          ' value name, and the later one wins.
          NomeChiave = "Colonna" + Right("00" + CStr(ListaColonneInterno.ToArray()(NumeroColonna).OrdineColonna), 2)
          RegistroDefault.SetValue(NomeChiave, ListaColonneInterno.ToArray()(NumeroColonna).NomeColonna)
        Catch ex As Exception
        End Try

      Next

      RegistroDefault.Close()
      RegistroProgramma.Close()
      RegistroTabelle.Close()
      RegistroUtenteCorrente.Close()

    End If

  End Sub

  ''' <summary>
  ''' Loads visibility flags from the main key or a layout into the columns. If that key is missing,
  ''' it turns on the default set and saves it to the main key.
  ''' </summary>
  Public Sub LeggiChiaveMostraColonne(Optional ByVal NomeLayout As String = "")

    Dim RegistroUtenteCorrente As RegistryKey
    Dim RegistroProgramma As RegistryKey
    Dim RegistroTabelle As RegistryKey
    Dim RegistroLetto As RegistryKey
    Dim SwMostraLetto As Boolean

    ' Legge il registro dell'utente corrente
    RegistroUtenteCorrente = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)

    ' Cerca la chiave tabelle
    RegistroTabelle = RegistroUtenteCorrente.OpenSubKey("Tabelle", True)

    ' Verifica se è la prima scrittura
    If RegistroTabelle Is Nothing Then

      ' Crea la chiave
      RegistroTabelle = RegistroUtenteCorrente.CreateSubKey("Tabelle")

    End If

    ' Cerca la chiave della prima tabella
    RegistroProgramma = RegistroTabelle.OpenSubKey("TabellaTrasferimentiPostazione", True)

    ' Verifica se è la prima scrittura
    If RegistroProgramma Is Nothing Then

      ' Crea la chiave
      RegistroProgramma = RegistroTabelle.CreateSubKey("TabellaTrasferimentiPostazione")

    End If

    NomeLayout = Trim(NomeLayout)

    ' Because of the final save without a name, loading a layout copies its flags into the main
    ' MostraColonne key.
    If NomeLayout = "" Then
      RegistroLetto = RegistroProgramma.OpenSubKey("MostraColonne", False)
    Else
      RegistroLetto = RegistroProgramma.OpenSubKey("Layouts\" + NomeLayout + "\MostraColonne", False)
    End If

    ' Inizializza il layout standard se la chiave di registro ancora non era presente
    If RegistroLetto Is Nothing Then

      ' Scorre la lista delle colonne

      For NumeroColonna As Integer = PRIMA_COLONNA To ULTIMA_COLONNA

        ' Only these four positions become visible. The others keep their current flag, which is
        ' False on a freshly built table.
        If NumeroColonna = 5 Or NumeroColonna = 10 Or NumeroColonna = 13 Or NumeroColonna = 11 Then

          ListaColonneInterno.ToArray()(NumeroColonna).SwMostraColonna = True

        End If

      Next

      ' Called without a name, so the defaults go to the main key even when a missing layout was
      ' requested.
      ScriviChiaveMostraColonne()

    Else

      ' Scorre la lista delle colonne
      For NumeroColonna As Integer = PRIMA_COLONNA To ULTIMA_COLONNA

        ' SetValue stored the Boolean as the text True or False, and the implicit conversion turns
        ' it back. A missing value comes back as Nothing and becomes False, so a column with no
        ' saved value is hidden.
        SwMostraLetto = RegistroLetto.GetValue(ListaColonneInterno.ToArray()(NumeroColonna).ChiaveRegistroMostra)
        ListaColonneInterno.ToArray()(NumeroColonna).SwMostraColonna = SwMostraLetto

      Next

      RegistroLetto.Close()
      RegistroProgramma.Close()
      RegistroTabelle.Close()
      RegistroUtenteCorrente.Close()

    End If

    ' Crea la chiave se è richiesto un layout e non è presente ma esisteva la chiave di registro Default
    If NomeLayout <> "" Then ScriviChiaveMostraColonne()

  End Sub


  ''' <summary>
  ''' Rebuilds the display order from the ColonnaNN values, with slot NN taken from the loop
  ''' position. Names match case-insensitively; empty, unknown or repeated names are skipped, and
  ''' unplaced columns are appended after the highest slot. Example: with Colonna00 = DATAMODIFICA
  ''' and Colonna01 = DESCRIZIONEORGANIZZAZIONE, those two get orders 0 and 1 and the rest follow in
  ''' position order.
  ''' </summary>
  Public Sub LeggiChiaveOrdineColonne(Optional ByVal NomeLayout As String = "")

    Dim RegistroUtenteCorrente As RegistryKey
    Dim RegistroProgramma As RegistryKey
    Dim RegistroTabelle As RegistryKey
    Dim RegistroLetto As RegistryKey
    Dim SwErroreOrdineColonna As Boolean = False
    Dim NomeChiave As String
    Dim NomeColonna As String

    SortedListNomiColonna.Clear()
    SortedListOrdiniColonna.Clear()

    ' Legge il registro dell'utente corrente
    RegistroUtenteCorrente = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)

    ' Cerca la chiave tabelle
    RegistroTabelle = RegistroUtenteCorrente.OpenSubKey("Tabelle", True)

    ' Cerca la chiave della prima tabella
    RegistroProgramma = RegistroTabelle.OpenSubKey("TabellaTrasferimentiPostazione", True)

    ' Verifica se è la prima scrittura
    If RegistroProgramma Is Nothing Then

      ' Crea la chiave
      RegistroProgramma = RegistroTabelle.CreateSubKey("TabellaTrasferimentiPostazione")

    End If

    NomeLayout = Trim(NomeLayout)

    If NomeLayout = "" Then
      RegistroLetto = RegistroProgramma.OpenSubKey("OrdineColonne", False)
    Else
      RegistroLetto = RegistroProgramma.OpenSubKey("Layouts\" + NomeLayout + "\OrdineColonne", False)
    End If

    ' Inizializza il layout standard se la chiave di registro ancora non era presente
    If RegistroLetto Is Nothing Then

      ' Scorre la lista delle colonne

      For NumeroColonna As Integer = PRIMA_COLONNA To ULTIMA_COLONNA

        ' With no saved order, each column's order becomes its own position, and then the main key
        ' is written.
        Me.ListaColonneInterno(NumeroColonna).ForzaOrdineColonna(NumeroColonna)

      Next

      ScriviChiaveOrdineColonne()

    Else

      For NumeroColonna As Integer = PRIMA_COLONNA To ULTIMA_COLONNA

        ' Processed flags are reset so that the append step below can find the columns the saved
        ' order did not place.
        Me(NumeroColonna).SpuntaSwColonnaProcessata(False)

      Next

      ' Scorre la lista delle colonne

      For NumeroColonna As Integer = PRIMA_COLONNA To ULTIMA_COLONNA

        ' Ricava il nome della chiave
        NomeChiave = "Colonna" + Right("00" + CStr(NumeroColonna), 2)

        ' Ricava il nome della colonna
        NomeColonna = UCase(Trim((RegistroLetto.GetValue(NomeChiave))))

        ' A missing value trims to an empty string and is skipped, which leaves a gap in the slot
        ' keys.
        If NomeColonna <> "" Then

          SwErroreOrdineColonna = False

          ' Verifica se nome colonna valido
          If NomeColonnaValido(NomeColonna) Then

            Try
              ' Add throws on a name already placed in an earlier slot, so a duplicated name keeps
              ' only its first slot.
              SortedListNomiColonna.Add(NomeColonna, NumeroColonna)
            Catch Ex1 As Exception
              SwErroreOrdineColonna = True
            End Try

            If SwErroreOrdineColonna = False Then

              Try
                SortedListOrdiniColonna.Add(NumeroColonna, NomeColonna)
              Catch Ex2 As Exception
                SwErroreOrdineColonna = True
              End Try

              If SwErroreOrdineColonna = False Then
                If Me.ColonnaPerNome(NomeColonna) IsNot Nothing Then
                  Me.ColonnaPerNome(NomeColonna).SpuntaSwColonnaProcessata(True)
                End If
              End If ' SwErroreOrdineColonna = False

            End If ' SwErroreOrdineColonna = False

          End If ' NomeColonnaValido(NomeColonna)

        End If

      Next

      For NumeroColonna As Integer = PRIMA_COLONNA To ULTIMA_COLONNA

        If Me(NumeroColonna).SwColonnaProcessata = False Then

          ' Example: if only slots 0 and 1 were filled, the maximum is 1, so the unplaced columns
          ' get 2, 3 and so on in position order. With an empty map the first appended key is 1,
          ' since the maximum starts at 0.
          SortedListOrdiniColonna.Add(ValoreChiaveOrdiniMassimo() + 1, UCase(Me(NumeroColonna).NomeColonna))
          Me(NumeroColonna).SpuntaSwColonnaProcessata(True)

        End If

      Next

      'Spostamento ordine colonne come da chiave
      For NumeroColonna As Integer = PRIMA_COLONNA To ULTIMA_COLONNA

        Try
          ' Values(n) is the n-th name in slot order, so that column receives order n and gaps in
          ' slot numbers close up. If n is past the end of the map, the column at position n gets
          ' order n instead.
          ImpostaOrdineInizialeColonnaPerNome(SortedListOrdiniColonna.Values(NumeroColonna), NumeroColonna)
        Catch Ex3 As Exception
          ImpostaOrdineInizialeColonnaPerIndice(NumeroColonna, NumeroColonna)
        End Try

      Next

      ' After closing, a layout name triggers a save without a name, which copies the loaded order
      ' into the main OrdineColonne key. That save also empties both scratch maps.
      RegistroLetto.Close()
      RegistroProgramma.Close()
      RegistroTabelle.Close()
      RegistroUtenteCorrente.Close()

      ' Crea la chiave se è richiesto un layout e non è presente ma esisteva la chiave di registro Default
      If NomeLayout <> "" Then ScriviChiaveOrdineColonne()

    End If

  End Sub

  ''' <summary>
  ''' Returns the largest slot key, or 0 when the map is empty or has no positive key. Every key is
  ''' scanned even though they are sorted.
  ''' </summary>
  Public Function ValoreChiaveOrdiniMassimo() As Integer

    Dim ValoreMassimo As Integer = 0
    Dim ValoreChiave As Integer

    ' Scorre la chiave per trovare il valore massimo
    For contatore As Integer = 0 To SortedListOrdiniColonna.Count - 1

      ValoreChiave = SortedListOrdiniColonna.Keys(contatore)

      If ValoreChiave > ValoreMassimo Then ValoreMassimo = ValoreChiave

    Next

    Return ValoreMassimo

  End Function

  ''' <summary>
  ''' True when the name matches any column name ignoring case; for example, DATAMODIFICA matches
  ''' DataModifica.
  ''' </summary>
  Public Function NomeColonnaValido(ByVal NomeChiave As String) As Boolean

    Dim IndiceColonna As Integer
    Dim SwTrovato As Boolean

    SwTrovato = False

    ' Controlla le colonne
    For IndiceColonna = PRIMA_COLONNA To ULTIMA_COLONNA

      If UCase(ListaColonneInterno.Item(IndiceColonna).NomeColonna) = UCase(NomeChiave) Then

        SwTrovato = True
        Exit For

      End If

    Next

    Return SwTrovato

  End Function

  ''' <summary>
  ''' Default property, so Me(n) returns the column at position n. ToArray copies the list, but the
  ''' columns are class instances, so changes made through the copy reach the stored columns; the
  ''' same holds for every ToArray use here.
  ''' </summary>
  Default Public ReadOnly Property ColonnaPerIndice(ByVal IndiceColonna As IndiceColonnaTabellaTrasferimentiPostazione) As ColonnaTabellaTrasferimentiPostazione
    Get
      Return ListaColonneInterno.ToArray()(IndiceColonna)
    End Get
  End Property

  ''' <summary>
  ''' Searches case-insensitively and returns the first matching column, or Nothing when no name
  ''' matches.
  ''' </summary>
  Public ReadOnly Property ColonnaPerNome(ByVal NomeColonna As String) As ColonnaTabellaTrasferimentiPostazione
    Get

      Dim ColonnaTrovata As ColonnaTabellaTrasferimentiPostazione = Nothing

      For IndiceColonna As Integer = PRIMA_COLONNA To ULTIMA_COLONNA

        If UCase(ListaColonneInterno.ToArray()(IndiceColonna).NomeColonna) = UCase(NomeColonna) Then
          ColonnaTrovata = ListaColonneInterno.ToArray()(IndiceColonna)
          Exit For
        End If

      Next

      Return ColonnaTrovata

    End Get

  End Property

  ''' <summary>
  ''' Returns the first column with that order number, or Nothing when no column has it.
  ''' </summary>
  Public ReadOnly Property ColonnaPerOrdine(ByVal OrdineColonna As Integer) As ColonnaTabellaTrasferimentiPostazione
    Get

      Dim ColonnaTrovata As ColonnaTabellaTrasferimentiPostazione = Nothing

      For IndiceColonna As Integer = PRIMA_COLONNA To ULTIMA_COLONNA

        If ListaColonneInterno.ToArray()(IndiceColonna).OrdineColonna = OrdineColonna Then
          ColonnaTrovata = ListaColonneInterno.ToArray()(IndiceColonna)
          Exit For
        End If

      Next

      Return ColonnaTrovata

    End Get
  End Property

  ''' <summary>
  ''' Sets the order directly, without swapping, and does nothing for an unknown name. The load loop
  ''' uses it because it hands out each order number once.
  ''' </summary>
  Public Sub ImpostaOrdineInizialeColonnaPerNome(ByVal NomeColonna As String, ByVal Ordine As Integer)

    For IndiceColonna As Integer = PRIMA_COLONNA To ULTIMA_COLONNA

      If UCase(ListaColonneInterno.ToArray()(IndiceColonna).NomeColonna) = UCase(NomeColonna) Then
        ListaColonneInterno.ToArray()(IndiceColonna).ForzaOrdineColonna(Ordine)
        Exit For
      End If

    Next

  End Sub

  Public Sub ImpostaOrdineInizialeColonnaPerIndice(ByVal IndiceColonna As Integer, ByVal Ordine As Integer)

    ListaColonneInterno.ToArray()(IndiceColonna).ForzaOrdineColonna(Ordine)

  End Sub

  ''' <summary>
  ''' Swaps order numbers: the column already holding NuovoOrdine takes the old number, then the
  ''' named column takes NuovoOrdine. Example: A at 2 and B at 5; moving A to 5 puts B at 2. The
  ''' name must match a column, because the old order is read straight from ColonnaPerNome.
  ''' </summary>
  Public Sub ImpostaOrdineColonnaPerNome(ByVal NomeColonna As String, ByVal NuovoOrdine As Integer)

    Dim VecchioOrdine As Integer = Me.ColonnaPerNome(NomeColonna).OrdineColonna

    If VecchioOrdine <> NuovoOrdine Then

      ' The holder is found before the named column changes. In the reverse order the search could
      ' match the named column itself.
      For NumeroColonna As Integer = PRIMA_COLONNA To ULTIMA_COLONNA
        If ListaColonneInterno.ToArray()(NumeroColonna).OrdineColonna = NuovoOrdine Then
          ListaColonneInterno.ToArray()(NumeroColonna).ForzaOrdineColonna(VecchioOrdine)
          Exit For
        End If
      Next

      For IndiceColonna As Integer = PRIMA_COLONNA To ULTIMA_COLONNA
        If UCase(ListaColonneInterno.ToArray()(IndiceColonna).NomeColonna) = UCase(NomeColonna) Then
          ListaColonneInterno.ToArray()(IndiceColonna).ForzaOrdineColonna(NuovoOrdine)
          Exit For
        End If
      Next

    End If

  End Sub

  ''' <summary>
  ''' Same swap, by position. If no column holds NuovoOrdine, only the target column changes.
  ''' </summary>
  Public Sub ImpostaOrdineColonnaPerIndice(ByVal IndiceColonna As Integer, ByVal NuovoOrdine As Integer)

    Dim VecchioOrdine As Integer = Me(IndiceColonna).OrdineColonna

    If VecchioOrdine <> NuovoOrdine Then

      For NumeroColonna As Integer = PRIMA_COLONNA To ULTIMA_COLONNA

        If ListaColonneInterno.ToArray()(NumeroColonna).OrdineColonna = NuovoOrdine Then
          ListaColonneInterno.ToArray()(NumeroColonna).ForzaOrdineColonna(VecchioOrdine)
          Exit For
        End If

      Next

      ListaColonneInterno.ToArray()(IndiceColonna).ForzaOrdineColonna(NuovoOrdine)

    End If

  End Sub

End Class

''' <summary>
''' Pairs one column's fixed identity (enum value, internal name, header and checkbox label from
''' resources) with its changeable visibility, order and processed flag.
''' </summary>
Public Class ColonnaTabellaTrasferimentiPostazione

  Private IndiceColonnaInterno As IndiceColonnaTabellaTrasferimentiPostazione
  ''' <summary>
  ''' Stays empty for an enum value the constructor does not handle, which would make
  ''' ChiaveRegistroMostra just Mostra.
  ''' </summary>
  Private NomeColonnaInterno As String = ""
  Private IntestazioneColonnaInterno As String = ""
  Private IntestazioneCheckBoxInterno As String = ""
  Private SwMostraColonnaInterno As Boolean = False
  ''' <summary>
  ''' -1 means no order has been assigned yet; loading the saved order replaces it.
  ''' </summary>
  Private OrdineColonnaInterno As Integer = -1
  Private SwColonnaEliminataInterno As Boolean = False
  ''' <summary>
  ''' Scratch flag that LeggiChiaveOrdineColonne uses to track which columns the saved order has
  ''' already placed.
  ''' </summary>
  Private SwColonnaProcessataInterno As Boolean = False

  Public Sub New(ByVal IndiceColonna As IndiceColonnaTabellaTrasferimentiPostazione, ByVal VersioneDataBase As Version)

    IndiceColonnaInterno = IndiceColonna

    ' Each case sets the internal name used for registry values and lookups, and the column
    ' header. It also sets the checkbox label, built as a description followed, with no space, by
    ' the lowercased origin or destination word in parentheses.
    Select Case IndiceColonna

      Case IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_ORGANIZZAZIONE

        NomeColonnaInterno = "DescrizioneOrganizzazione"
        IntestazioneColonnaInterno = My.Resources.Organizzazione
        IntestazioneCheckBoxInterno = My.Resources.Descrizione_organizzazione

      Case IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_AREA_DA

        NomeColonnaInterno = "DescrizioneAreaDa"
        IntestazioneColonnaInterno = My.Resources.Area_provenienza
        IntestazioneCheckBoxInterno = My.Resources.Descrizione_area + "(" + My.Resources.Provenienza.ToLower + ")"

      Case IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_SITO_DA

        NomeColonnaInterno = "DescrizioneSitoDa"
        IntestazioneColonnaInterno = My.Resources.Sito_provenienza
        IntestazioneCheckBoxInterno = My.Resources.Descrizione_sito + "(" + My.Resources.Provenienza.ToLower + ")"

      Case IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_BUILDING_DA

        NomeColonnaInterno = "DescrizioneBuildingDa"
        IntestazioneColonnaInterno = My.Resources.Building_provenienza
        IntestazioneCheckBoxInterno = My.Resources.Descrizione_building + "(" + My.Resources.Provenienza.ToLower + ")"

      Case IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_PIANO_DA

        NomeColonnaInterno = "DescrizionePianoDa"
        IntestazioneColonnaInterno = My.Resources.Piano_provenienza
        IntestazioneCheckBoxInterno = My.Resources.Descrizione_piano + "(" + My.Resources.Provenienza.ToLower + ")"

      Case IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_ROOM_DA

        NomeColonnaInterno = "DescrizioneRoomDa"
        IntestazioneColonnaInterno = My.Resources.Room_provenienza
        IntestazioneCheckBoxInterno = My.Resources.Descrizione_room + "(" + My.Resources.Provenienza.ToLower + ")"

      Case IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_AREA_A

        NomeColonnaInterno = "DescrizioneAreaA"
        IntestazioneColonnaInterno = My.Resources.Area_destinazione
        IntestazioneCheckBoxInterno = My.Resources.Descrizione_area + "(" + My.Resources.Destinazione.ToLower + ")"

      Case IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_SITO_A

        NomeColonnaInterno = "DescrizioneSitoA"
        IntestazioneColonnaInterno = My.Resources.Sito_destinazione
        IntestazioneCheckBoxInterno = My.Resources.Descrizione_sito + "(" + My.Resources.Destinazione.ToLower + ")"

      Case IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_BUILDING_A

        NomeColonnaInterno = "DescrizioneBuildingA"
        IntestazioneColonnaInterno = My.Resources.Building_destinazione
        IntestazioneCheckBoxInterno = My.Resources.Descrizione_building + "(" + My.Resources.Destinazione.ToLower + ")"

      Case IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_PIANO_A

        NomeColonnaInterno = "DescrizionePianoA"
        IntestazioneColonnaInterno = My.Resources.Piano_destinazione
        IntestazioneCheckBoxInterno = My.Resources.Descrizione_piano + "(" + My.Resources.Destinazione.ToLower + ")"

      Case IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_ROOM_A

        NomeColonnaInterno = "DescrizioneRoomA"
        IntestazioneColonnaInterno = My.Resources.Room_destinazione
        IntestazioneCheckBoxInterno = My.Resources.Descrizione_room + "(" + My.Resources.Destinazione.ToLower + ")"

      Case IndiceColonnaTabellaTrasferimentiPostazione.CAUSALE_TRASFERIMENTO

        NomeColonnaInterno = "CausaleTrasferimento"
        IntestazioneColonnaInterno = My.Resources.Causale
        IntestazioneCheckBoxInterno = My.Resources.Causale_del_trasferimento

      Case IndiceColonnaTabellaTrasferimentiPostazione.LOGIN_OPERATORE_MODIFICA

        NomeColonnaInterno = "LoginOperatoreModifica"
        IntestazioneColonnaInterno = My.Resources.Operatore
        IntestazioneCheckBoxInterno = My.Resources.Operatore_trasferimento

      Case IndiceColonnaTabellaTrasferimentiPostazione.DATA_MODIFICA

        NomeColonnaInterno = "DataModifica"
        IntestazioneColonnaInterno = My.Resources.Data
        IntestazioneCheckBoxInterno = My.Resources.Data_trasferimento

    End Select

  End Sub


  Public ReadOnly Property IndiceColonna() As IndiceColonnaTabellaTrasferimentiPostazione
    Get
      Return IndiceColonnaInterno
    End Get
  End Property

  Public ReadOnly Property NomeColonna() As String
    Get
      Return NomeColonnaInterno
    End Get
  End Property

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
  ''' For example, DataModifica gives MostraDataModifica, the value name under MostraColonne.
  ''' </summary>
  Public ReadOnly Property ChiaveRegistroMostra() As String
    Get
      Return "Mostra" + NomeColonnaInterno
    End Get
  End Property

  Public Property SwMostraColonna() As Boolean
    Get
      Return SwMostraColonnaInterno
    End Get
    Set(ByVal Valore As Boolean)
      SwMostraColonnaInterno = Valore
    End Set
  End Property

  Public ReadOnly Property SwColonnaEliminata() As Boolean
    Get
      Return SwColonnaEliminataInterno
    End Get
  End Property

  Public ReadOnly Property OrdineColonna() As Integer
    Get
      Return OrdineColonnaInterno
    End Get
  End Property

  Public ReadOnly Property SwColonnaProcessata() As Boolean
    Get
      Return SwColonnaProcessataInterno
    End Get
  End Property

  ''' <summary>
  ''' Sets the order with no swap or range check. Keeping orders distinct is up to the caller, as
  ''' the swap methods do.
  ''' </summary>
  Public Sub ForzaOrdineColonna(ByVal NuovoOrdine As Integer)
    OrdineColonnaInterno = NuovoOrdine
  End Sub

  Public Sub SpuntaSwColonnaProcessata(ByVal Valore As Boolean)
    SwColonnaProcessataInterno = Valore
  End Sub

End Class

#End Region
