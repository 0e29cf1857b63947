''' <summary>
''' Describes each column of a supplier table and stores the table's column layout, visibility and
''' position, in the current user's registry. Each column object takes its registry name and two
''' captions from resources according to its enum value. It also carries a visibility flag, a
''' display position and a flag used only while loading. TabellaFornitori builds one column per enum
''' value in enum order, then loads visibility and order from the default registry key. It offers
''' lookup by enum value, by name or by position. Positions change by swapping two columns, and the
''' Scrivi methods save the current state either to the default key or to a named layout.
''' </summary>
Public Class ColonnaTabellaFornitori
    Private IndiceColonna_internal As IndiceColonnaTabellaFornitori
    ''' <summary>
    ''' Stays empty for an enum value that the Select Case does not list. The name is the data saved
    ''' in the order key, and prefixed with "Mostra" it is the name of the visibility value.
    ''' </summary>
    Private NomeColonna_internal As String = ""
    Private IntestazioneColonna_internal As String = ""
    ''' <summary>
    ''' A longer caption kept apart from the header. For the two operator columns it is built from
    ''' two resources, the login caption followed by the lowercased modification or creation caption
    ''' in parentheses.
    ''' </summary>
    Private IntestazioneCheckBox_internal As String = ""
    Private SwMostraColonna_internal As Boolean = False
    ''' <summary>
    ''' Stays at -1 until an order is loaded or set, so ColonnaPerOrdine(-1) would find a column
    ''' that has not been placed yet.
    ''' </summary>
    Private OrdineColonna_internal As Integer = -1
    Private SwColonnaEliminata_internal As Boolean = False
    ''' <summary>
    ''' A scratch flag used only while LeggiChiaveOrdineColonne runs: it marks the columns already
    ''' placed from the registry so that the remaining ones can be added at the end.
    ''' </summary>
    Private SwColonnaProcessata_internal As Boolean = False

    ''' <summary>
    ''' Sets the name and captions once from the enum value. Nothing here reads the registry;
    ''' TabellaFornitori sets visibility and position later.
    ''' </summary>
    Sub New(ByVal IndiceColonna As IndiceColonnaTabellaFornitori)
        IndiceColonna_internal = IndiceColonna
        Select Case IndiceColonna
            Case IndiceColonnaTabellaFornitori.DESCRIZIONE_ORGANIZZAZIONE
                NomeColonna_internal = "DescrizioneOrganizzazione"
                IntestazioneColonna_internal = My.Resources.Organizzazione
                IntestazioneCheckBox_internal = My.Resources.Descrizione_organizzazione
            Case IndiceColonnaTabellaFornitori.DESCRIZIONE_FORNITORE
                NomeColonna_internal = "DescrizioneFornitore"
                IntestazioneColonna_internal = My.Resources.Fornitore
                IntestazioneCheckBox_internal = My.Resources.Descrizione_fornitore
            Case IndiceColonnaTabellaFornitori.SW_DISABLED
                NomeColonna_internal = "SwDisabled"
                IntestazioneColonna_internal = My.Resources.Disabilitato
                IntestazioneCheckBox_internal = My.Resources.Disabilitato
            Case IndiceColonnaTabellaFornitori.INDIRIZZO
                NomeColonna_internal = "Indirizzo"
                IntestazioneColonna_internal = My.Resources.Indirizzo
                IntestazioneCheckBox_internal = My.Resources.Indirizzo
            Case IndiceColonnaTabellaFornitori.TELEFONO
                NomeColonna_internal = "Telefono"
                IntestazioneColonna_internal = My.Resources.Telefono
                IntestazioneCheckBox_internal = My.Resources.Telefono
            Case IndiceColonnaTabellaFornitori.EMAIL
                NomeColonna_internal = "eMail"
                IntestazioneColonna_internal = My.Resources.eMail
                IntestazioneCheckBox_internal = My.Resources.eMail
            Case IndiceColonnaTabellaFornitori.SITO_WEB
                NomeColonna_internal = "SitoWeb"
                IntestazioneColonna_internal = My.Resources.Sito_web
                IntestazioneCheckBox_internal = My.Resources.Sito_web
            Case IndiceColonnaTabellaFornitori.NOTE_FORNITORE
                NomeColonna_internal = "NoteFornitore"
                IntestazioneColonna_internal = My.Resources.Note_fornitore
                IntestazioneCheckBox_internal = My.Resources.Note_fornitore
            Case IndiceColonnaTabellaFornitori.LOGIN_OPERATORE_MODIFICA
                NomeColonna_internal = "LoginOperatoreModifica"
                IntestazioneColonna_internal = My.Resources.Ultima_modifica
                IntestazioneCheckBox_internal = My.Resources.Login_operatore & " (" & My.Resources.Ultima_modifica.ToLower & ")"
            Case IndiceColonnaTabellaFornitori.DATA_MODIFICA
                NomeColonna_internal = "DataModifica"
                IntestazioneColonna_internal = My.Resources.Data_modifica
                IntestazioneCheckBox_internal = My.Resources.Data_ultima_modifica
            Case IndiceColonnaTabellaFornitori.LOGIN_OPERATORE_CREAZIONE
                NomeColonna_internal = "LoginOperatoreCreazione"
                IntestazioneColonna_internal = My.Resources.Creato_da
                IntestazioneCheckBox_internal = My.Resources.Login_operatore & " (" & My.Resources.Creazione.ToLower & ")"
            Case IndiceColonnaTabellaFornitori.DATA_CREAZIONE
                NomeColonna_internal = "DataCreazione"
                IntestazioneColonna_internal = My.Resources.Data_creazione
                IntestazioneCheckBox_internal = My.Resources.Data_creazione
        End Select
    End Sub

    Public ReadOnly Property IndiceColonna As IndiceColonnaTabellaFornitori
        Get
            Return IndiceColonna_internal
        End Get
    End Property


    Public ReadOnly Property NomeColonna As String
        Get
            Return NomeColonna_internal
        End Get
    End Property

    Public ReadOnly Property IntestazioneColonna As String
        Get
            Return IntestazioneColonna_internal
        End Get
    End Property

    Public ReadOnly Property IntestazioneCheckBox As String
        Get
            Return IntestazioneCheckBox_internal
        End Get
    End Property

    ''' <summary>
    ''' The name of the visibility value in a MostraColonne key, for example "MostraTelefono" for
    ''' the column named Telefono.
    ''' </summary>
    Public ReadOnly Property ChiaveRegistroMostra As String
        Get
            Return "Mostra" & NomeColonna_internal
        End Get
    End Property

    Public Property SwMostraColonna As Boolean
        Get
            Return SwMostraColonna_internal
        End Get
        Set(ByVal Value As Boolean)
            SwMostraColonna_internal = Value
        End Set
    End Property

    Public ReadOnly Property SwColonnaEliminata As Boolean
        Get
            Return SwColonnaEliminata_internal
        End Get
    End Property

    Public ReadOnly Property OrdineColonna As Integer
        Get
            Return OrdineColonna_internal
        End Get
    End Property

    Public ReadOnly Property SwColonnaProcessata As Boolean
        Get
            Return SwColonnaProcessata_internal
        End Get
    End Property

    ''' <summary>
    ''' Sets the position with no check for another column already holding it. Callers that need
    ''' unique positions use ImpostaOrdineColonnaPerNome or ImpostaOrdineColonnaPerIndice, which
    ''' swap instead.
    ''' </summary>
    Public Sub ForzaOrdineColonna(ByVal NuovoOrdine As Integer)
        OrdineColonna_internal = NuovoOrdine
    End Sub

    ''' <summary>
    ''' Set to False for every column before an order is read, and to True as each column gets
    ''' placed.
    ''' </summary>
    Public Sub SpuntaSwColonnaProcessata(ByVal Valore As Boolean)
        SwColonnaProcessata_internal = Valore
    End Sub
End Class

''' <summary>
''' Holds every column, looked up by enum value, and saves their visibility and order under HKCU
''' Software\GarbeVo\Tabelle\TabellaFornitori. An empty layout name means the default view; any
''' other name means a subkey under Layouts.
''' </summary>
Public Class TabellaFornitori

    ''' <summary>
    ''' Holds one column per enum value, added in enum order. Lookups index ToArray() instead of the
    ''' list itself. Changes made through that array still reach the list, because it holds the same
    ''' column objects.
    ''' </summary>
    Private ListaColonne_internal As New List(Of ColonnaTabellaFornitori)
    ''' <summary>
    ''' Filled while loading an order: it maps a registry slot number to an uppercased column name.
    ''' Because it is sorted by slot, Values lists the names in display order.
    ''' </summary>
    Private SortedListOrdiniColonna_internal As New SortedList(Of Integer, String)
    ''' <summary>
    ''' The reverse map, from uppercased name to slot. It serves to make a name that appears in two
    ''' slots fail on Add, so that the name keeps only its first slot.
    ''' </summary>
    Private SortedListNomiColonna_internal As New SortedList(Of String, Integer)

    ''' <summary>
    ''' Builds every column before reading, because both reads index the list. Both reads use the
    ''' default layout, not a named one.
    ''' </summary>
    Sub New()
        For Indice As IndiceColonnaTabellaFornitori = PRIMA_COLONNA To ULTIMA_COLONNA
            ListaColonne_internal.Add(New ColonnaTabellaFornitori(Indice))
        Next
        LeggiChiaveMostraColonne("")
        LeggiChiaveOrdineColonne("")
    End Sub

    Public ReadOnly Property PRIMA_COLONNA As IndiceColonnaTabellaFornitori
        Get
            Return IndiceColonnaTabellaFornitori.DESCRIZIONE_ORGANIZZAZIONE
        End Get
    End Property
    Public ReadOnly Property ULTIMA_COLONNA As IndiceColonnaTabellaFornitori
        Get
            Return IndiceColonnaTabellaFornitori.DATA_CREAZIONE
        End Get
    End Property

    ''' <summary>
    ''' Opens the key read-only and closes it at once. It checks only that the key exists, not
    ''' whether the layout holds visibility or order values.
    ''' </summary>
    Public Function LayoutGiàPresente(ByVal NomeLayout As String) As Boolean
        Dim RegKey As Microsoft.Win32.RegistryKey
        Dim Trovato As Boolean = False
        RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaFornitori\Layouts\" & NomeLayout, False)
        If RegKey IsNot Nothing Then
            Trovato = True
            RegKey.Close()
        End If
        Return Trovato
    End Function

    ''' <summary>
    ''' Writes every column's visibility flag either under the default key or under
    ''' Layouts\&lt;name&gt;. The name is trimmed first, so padded names map to the same key.
    ''' </summary>
    Public Sub ScriviChiaveMostraColonne(ByVal NomeLayout As String)
        Dim RegKey1, RegKey2, RegKey3, RegKey4 As Microsoft.Win32.RegistryKey
        NomeLayout = Trim(NomeLayout)
        ' Software\GarbeVo must already exist under the current user; it is opened, never
        ' created, and a missing key makes the next line fail.
        RegKey1 = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
        RegKey2 = RegKey1.OpenSubKey("Tabelle", True)
        If RegKey2 Is Nothing Then
            RegKey2 = RegKey1.CreateSubKey("Tabelle")
        End If
        RegKey3 = RegKey2.OpenSubKey("TabellaFornitori", True)
        If RegKey3 Is Nothing Then
            RegKey3 = RegKey2.CreateSubKey("TabellaFornitori")
        End If
        If RegKey3 IsNot Nothing Then
            If NomeLayout.Trim <> "" Then
                ' DeleteSubKey throws on a missing key or on one that still has subkeys, and that
                ' throw is swallowed. If the key survives, CreateSubKey below opens it and every
                ' column's value is then overwritten.
                Try
                    RegKey3.DeleteSubKey("Layouts\" & NomeLayout)
                Catch ex As Exception
                End Try
                RegKey4 = RegKey3.CreateSubKey("Layouts\" & NomeLayout & "\MostraColonne")
            Else
                ' The default MostraColonne key holds only values, so it can be deleted and
                ' recreated empty before writing.
                Try
                    RegKey3.DeleteSubKey("MostraColonne")
                Catch ex As Exception
                End Try
                RegKey4 = RegKey3.CreateSubKey("MostraColonne")
            End If
            For Indice As Integer = PRIMA_COLONNA To ULTIMA_COLONNA
                ' SetValue with a Boolean stores its text, "True" or "False", which CBool reads
                ' back in LeggiChiaveMostraColonne.
                RegKey4.SetValue(ListaColonne_internal.ToArray()(Indice).ChiaveRegistroMostra, ListaColonne_internal.ToArray()(Indice).SwMostraColonna)
            Next
            RegKey4.Close()
            RegKey3.Close()
            RegKey2.Close()
            RegKey1.Close()
        End If
    End Sub

    ''' <summary>
    ''' Saves each position as a value name and the column name as its data. For example, a column
    ''' at position 7 named Telefono becomes the value Colonna07 = "Telefono".
    ''' </summary>
    Friend Sub ScriviChiaveOrdineColonne(ByVal NomeLayout As String)
        Dim RegKey1, RegKey2, RegKey3, RegKey4 As Microsoft.Win32.RegistryKey
        Dim NomeChiave As String
        SortedListNomiColonna_internal.Clear()
        SortedListOrdiniColonna_internal.Clear()
        NomeLayout = Trim(NomeLayout)
        RegKey1 = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
        RegKey2 = RegKey1.OpenSubKey("Tabelle", True)
        If RegKey2 Is Nothing Then
            RegKey2 = RegKey1.CreateSubKey("Tabelle")
        End If
        RegKey3 = RegKey2.OpenSubKey("TabellaFornitori", True)
        If RegKey3 Is Nothing Then
            RegKey3 = RegKey2.CreateSubKey("TabellaFornitori")
        End If
        If RegKey3 IsNot Nothing Then
            If NomeLayout.Trim <> "" Then
                Try
                    RegKey3.DeleteSubKey("Layouts\" & NomeLayout)
                Catch ex As Exception
                End Try
                RegKey4 = RegKey3.CreateSubKey("Layouts\" & NomeLayout & "\OrdineColonne")
            Else
                Try
                    RegKey3.DeleteSubKey("OrdineColonne")
                Catch ex As Exception
                End Try
                RegKey4 = RegKey3.CreateSubKey("OrdineColonne")
            End If
            For Indice As Integer = PRIMA_COLONNA To ULTIMA_COLONNA
                Try
                    ' Right keeps only the last two characters, so positions 0 to 99 get two
                    ' digits and position 12 gives "Colonna12". Two columns at the same position
                    ' share one value name, and the later one overwrites. If SetValue fails, only
                    ' that column is skipped.
                    NomeChiave = "Colonna" & Microsoft.VisualBasic.Right("00" & ListaColonne_internal.ToArray()(Indice).OrdineColonna, 2)
                    RegKey4.SetValue(NomeChiave, ListaColonne_internal.ToArray()(Indice).NomeColonna)
                Catch ex As Exception
                End Try
            Next
            RegKey4.Close()
            RegKey3.Close()
            RegKey2.Close()
            RegKey1.Close()
        End If
    End Sub

    ''' <summary>
    ''' Loads the visibility flags for the default view (empty name) or for a named layout. When the
    ''' key is missing, default flags are set instead and saved.
    ''' </summary>
    Sub LeggiChiaveMostraColonne(ByVal NomeLayout As String)
        Dim RegKey1, RegKey2, RegKey3, RegKey4 As Microsoft.Win32.RegistryKey
        Dim Valore As Boolean
        RegKey1 = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
        RegKey2 = RegKey1.OpenSubKey("Tabelle", True)
        If RegKey2 Is Nothing Then
            RegKey2 = RegKey1.CreateSubKey("Tabelle")
        End If
        RegKey3 = RegKey2.OpenSubKey("TabellaFornitori", True)
        If RegKey3 Is Nothing Then
            RegKey3 = RegKey2.CreateSubKey("TabellaFornitori")
        End If
        NomeLayout = Trim(NomeLayout)
        If NomeLayout = "" Then
            RegKey4 = RegKey3.OpenSubKey("MostraColonne", False)
        Else
            RegKey4 = RegKey3.OpenSubKey("Layouts\" & NomeLayout & "\MostraColonne", False)
        End If
        If RegKey4 Is Nothing Then
            For Indice As Integer = PRIMA_COLONNA To ULTIMA_COLONNA
                ' Only list positions 1 and 3 are switched on. Every other column keeps its
                ' current flag, which is False after construction.
                If Indice = 1 Or Indice = 3 Then
                    ListaColonne_internal.ToArray()(Indice).SwMostraColonna = True
                End If
            Next
            ' The defaults are saved to the default key even when a named layout was asked for.
            ScriviChiaveMostraColonne("")
            RegKey3.Close()
            RegKey2.Close()
            RegKey1.Close()
        Else
            For Indice As Integer = PRIMA_COLONNA To ULTIMA_COLONNA
                ' A missing value comes back as Nothing, which CBool turns into False, so a column
                ' with no stored value stays hidden.
                Valore = CBool(RegKey4.GetValue(ListaColonne_internal.ToArray()(Indice).ChiaveRegistroMostra))
                ListaColonne_internal.ToArray()(Indice).SwMostraColonna = Valore
            Next
            RegKey4.Close()
            RegKey3.Close()
            RegKey2.Close()
            RegKey1.Close()
        End If
        ' After a named layout loads, its flags are copied to the default key, so the next
        ' construction of the table starts from this layout.
        If NomeLayout <> "" Then ScriviChiaveMostraColonne("")
    End Sub

    ''' <summary>
    ''' Rebuilds every column's position from the stored slots. Unknown names, empty slots and
    ''' repeated names are dropped, and the positions that remain are renumbered by rank.
    ''' </summary>
    Sub LeggiChiaveOrdineColonne(ByVal NomeLayout As String)
        Dim RegKey1, RegKey2, RegKey3, RegKey4 As Microsoft.Win32.RegistryKey
        Dim NomeChiave, NomeColonna As String
        Dim SwErrore As Boolean = False
        SortedListNomiColonna_internal.Clear()
        SortedListOrdiniColonna_internal.Clear()
        ' Software\GarbeVo and Tabelle are only opened here, so both must already exist.
        ' Building the table reads visibility first, which makes sure of Tabelle.
        RegKey1 = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
        RegKey2 = RegKey1.OpenSubKey("Tabelle", True)
        RegKey3 = RegKey2.OpenSubKey("TabellaFornitori", True)
        If RegKey3 Is Nothing Then
            RegKey3 = RegKey1.CreateSubKey("TabellaFornitori")
        End If
        NomeLayout = Trim(NomeLayout)
        If NomeLayout = "" Then
            RegKey4 = RegKey3.OpenSubKey("OrdineColonne", False)
        Else
            RegKey4 = RegKey3.OpenSubKey("Layouts\" & NomeLayout & "\OrdineColonne", False)
        End If
        If RegKey4 Is Nothing Then
            ' With no stored order, each column's position equals its enum value, and that order
            ' is saved to the default key.
            For Indice As IndiceColonnaTabellaFornitori = PRIMA_COLONNA To ULTIMA_COLONNA
                ListaColonne_internal.ToArray()(Indice).ForzaOrdineColonna(Indice)
            Next
            ScriviChiaveOrdineColonne("")
        Else
            For Indice As IndiceColonnaTabellaFornitori = PRIMA_COLONNA To ULTIMA_COLONNA
                Me.ColonnaPerIndice(Indice).SpuntaSwColonnaProcessata(False)
            Next
            For Indice As IndiceColonnaTabellaFornitori = PRIMA_COLONNA To ULTIMA_COLONNA
                ' Slots are read only for the numbers in the enum range, so a stored ColonnaNN
                ' with a number above that range is never seen.
                NomeChiave = "Colonna" & Microsoft.VisualBasic.Right("00" & Indice, 2)
                ' A missing value comes back as Nothing, which Trim turns into an empty string, so
                ' that slot is skipped. Names are uppercased so that matching ignores case.
                NomeColonna = UCase(Trim(RegKey4.GetValue(NomeChiave)))
                If NomeColonna <> "" Then
                    SwErrore = False
                    If NomeColonnaValido(NomeColonna) Then
                        Try
                            ' Add throws on a name already taken by an earlier slot, and this
                            ' later slot is then dropped.
                            SortedListNomiColonna_internal.Add(NomeColonna, Indice)
                        Catch ex As Exception
                            SwErrore = True
                        End Try
                        If SwErrore = False Then
                            Try
                                SortedListOrdiniColonna_internal.Add(Indice, NomeColonna)
                            Catch ex As Exception
                                SwErrore = True
                            End Try
                            If SwErrore = False AndAlso Me.ColonnaPerNome(NomeColonna) IsNot Nothing Then
                                Me.ColonnaPerNome(NomeColonna).SpuntaSwColonnaProcessata(True)
                            End If
                        End If
                    End If
                End If
            Next
            For Indice As IndiceColonnaTabellaFornitori = PRIMA_COLONNA To ULTIMA_COLONNA
                If Me.ColonnaPerIndice(Indice).SwColonnaProcessata = False Then
                    ' Columns not placed from the registry are added after the highest slot used,
                    ' in enum order. For example, with stored Colonna00 = TELEFONO and Colonna02 =
                    ' EMAIL, the other columns take slots 3, 4, 5 and onward.
                    SortedListOrdiniColonna_internal.Add(ValoreChiaveOrdiniMassimo() + 1, UCase(Me.ColonnaPerIndice(Indice).NomeColonna))
                    Me.ColonnaPerIndice(Indice).SpuntaSwColonnaProcessata(True)
                End If
            Next
            For Indice As IndiceColonnaTabellaFornitori = PRIMA_COLONNA To ULTIMA_COLONNA
                Try
                    ' Values is in slot order, so the rank replaces the slot number. In the
                    ' example above TELEFONO gets 0, EMAIL gets 1 and the added columns get 2, 3
                    ' and onward. If there is no name at that rank, the column at that index takes
                    ' its own index as its position.
                    ImpostaOrdineInizialeColonnaPerNome(SortedListOrdiniColonna_internal.Values(Indice), Indice)
                Catch ex As Exception
                    ImpostaOrdineInizialeColonnaPerIndice(Indice, Indice)
                End Try
            Next
            ' As with visibility, a named layout that has been loaded is saved back as the default
            ' order.
            If NomeLayout <> "" Then ScriviChiaveOrdineColonne("")
        End If
        ' RegKey4 is Nothing on the path where the key was missing, so it is closed only when it
        ' was opened.
        If RegKey4 IsNot Nothing Then RegKey4.Close()
        RegKey3.Close()
        RegKey2.Close()
        RegKey1.Close()
    End Sub

    ''' <summary>
    ''' Scans the keys for the largest one. The scan starts from 0, so with an empty list the first
    ''' added slot is 1, not 0.
    ''' </summary>
    Function ValoreChiaveOrdiniMassimo() As Integer
        Dim Risultato As Integer = 0
        For Indice As Integer = 0 To SortedListOrdiniColonna_internal.Count - 1
            If SortedListOrdiniColonna_internal.Keys(Indice) > Risultato Then
                Risultato = SortedListOrdiniColonna_internal.Keys(Indice)
            End If
        Next
        Return Risultato
    End Function

    ''' <summary>
    ''' Checks, ignoring case, that a stored name belongs to some column.
    ''' </summary>
    Function NomeColonnaValido(ByVal NomeChiave As String) As Boolean
        Dim Trovato As Boolean = False
        For Indice As Integer = PRIMA_COLONNA To ULTIMA_COLONNA
            If UCase(ListaColonne_internal.Item(Indice).NomeColonna) = UCase(NomeChiave) Then
                Trovato = True
                Exit For
            End If
        Next
        Return Trovato
    End Function


    ''' <summary>
    ''' The default property, so table(index) returns a column. Indexing the array by enum value
    ''' relies on the list holding the columns in enum order starting at position 0.
    ''' </summary>
    Default Public ReadOnly Property ColonnaPerIndice(ByVal IndiceColonna As IndiceColonnaTabellaFornitori) As ColonnaTabellaFornitori
        Get
            Return ListaColonne_internal.ToArray()(IndiceColonna)
        End Get
    End Property

    ''' <summary>
    ''' A linear scan that ignores case. It returns Nothing when no column has that name.
    ''' </summary>
    Public ReadOnly Property ColonnaPerNome(ByVal NomeColonna As String) As ColonnaTabellaFornitori
        Get
            Dim Risultato As ColonnaTabellaFornitori = Nothing
            For Indice As Integer = PRIMA_COLONNA To ULTIMA_COLONNA
                If UCase(ListaColonne_internal.ToArray()(Indice).NomeColonna) = UCase(NomeColonna) Then
                    Risultato = ListaColonne_internal.ToArray()(Indice)
                    Exit For
                End If
            Next
            Return Risultato
        End Get
    End Property

    ''' <summary>
    ''' Returns the first column at that position, or Nothing if there is none.
    ''' </summary>
    Public ReadOnly Property ColonnaPerOrdine(ByVal OrdineColonna As Integer) As ColonnaTabellaFornitori
        Get
            Dim Risultato As ColonnaTabellaFornitori = Nothing
            For Indice As Integer = PRIMA_COLONNA To ULTIMA_COLONNA
                If ListaColonne_internal.ToArray()(Indice).OrdineColonna = OrdineColonna Then
                    Risultato = ListaColonne_internal.ToArray()(Indice)
                    Exit For
                End If
            Next
            Return Risultato
        End Get
    End Property

    ''' <summary>
    ''' Sets the position without moving any other column, which suits a full renumbering such as
    ''' the one at the end of LeggiChiaveOrdineColonne.
    ''' </summary>
    Sub ImpostaOrdineInizialeColonnaPerNome(ByVal NomeColonna As String, ByVal Ordine As Integer)
        For Indice As Integer = PRIMA_COLONNA To ULTIMA_COLONNA
            If UCase(ListaColonne_internal.ToArray()(Indice).NomeColonna) = UCase(NomeColonna) Then
                ListaColonne_internal.ToArray()(Indice).ForzaOrdineColonna(Ordine)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Like the method above, but takes the list position directly, as in the fallback used while
    ''' loading an order.
    ''' </summary>
    Sub ImpostaOrdineInizialeColonnaPerIndice(ByVal IndiceColonna As Integer, ByVal Ordine As Integer)
        ListaColonne_internal.ToArray()(IndiceColonna).ForzaOrdineColonna(Ordine)
    End Sub


    ''' <summary>
    ''' Swaps positions: the column holding NuovoOrdine takes the old position of the named column.
    ''' For example, with A at 2 and B at 5, moving A to 5 leaves B at 2 and A at 5. If no column
    ''' holds NuovoOrdine, only the named column moves. The name must match a column, because
    ''' otherwise ColonnaPerNome gives Nothing.
    ''' </summary>
    Sub ImpostaOrdineColonnaPerNome(ByVal NomeColonna As String, ByVal NuovoOrdine As Integer)
        Dim OrdineAttuale As Integer = ColonnaPerNome(NomeColonna).OrdineColonna
        If OrdineAttuale <> NuovoOrdine Then
            'Metto lo stesso ordine della colonna al posto della quale la nuova la va a sostituire
            For Indice As IndiceColonnaTabellaFornitori = PRIMA_COLONNA To ULTIMA_COLONNA
                If ListaColonne_internal.ToArray()(Indice).OrdineColonna = NuovoOrdine Then
                    ListaColonne_internal.ToArray()(Indice).ForzaOrdineColonna(OrdineAttuale)
                    Exit For
                End If
            Next
            For Indice As IndiceColonnaTabellaFornitori = PRIMA_COLONNA To ULTIMA_COLONNA
                If UCase(ListaColonne_internal.ToArray()(Indice).NomeColonna) = UCase(NomeColonna) Then
                    ListaColonne_internal.ToArray()(Indice).ForzaOrdineColonna(NuovoOrdine)
                    Exit For
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' The same swap, but the moved column is found by its list position, so IndiceColonna must lie
    ''' in the enum range.
    ''' </summary>
    Sub ImpostaOrdineColonnaPerIndice(ByVal IndiceColonna As Integer, ByVal NuovoOrdine As Integer)
        Dim OrdineAttuale As Integer = Me.ColonnaPerIndice(IndiceColonna).OrdineColonna
        If OrdineAttuale <> NuovoOrdine Then
            'Metto lo stesso ordine della colonna al posto della quale la nuova la va a sostituire
            For Indice As IndiceColonnaTabellaFornitori = PRIMA_COLONNA To ULTIMA_COLONNA
                If ListaColonne_internal.ToArray()(Indice).OrdineColonna = NuovoOrdine Then
                    ListaColonne_internal.ToArray()(Indice).ForzaOrdineColonna(OrdineAttuale)
                    Exit For
                End If
            Next
            ListaColonne_internal.ToArray()(IndiceColonna).ForzaOrdineColonna(NuovoOrdine)
        End If
    End Sub

End Class
