''' <summary>
''' Holds one column object per index and, when built, loads the default visibility and order from
''' the registry under Software\GarbeVo\Tabelle of the current user.
''' </summary>
Public Class TabellaTrasferimentiHardwarePerPostazione


    ''' <summary>
    ''' Database version given at construction; each column object receives the same value when it
    ''' is created.
    ''' </summary>
    Private VersioneDatabaseInterno As Version
    ''' <summary>
    ''' Filled in enum order from PRIMA_COLONNA to ULTIMA_COLONNA and read back by position using
    ''' the enum value, so a column's position and its index value agree only while PRIMA_COLONNA
    ''' has underlying value zero.
    ''' </summary>
    Private ListaColonneInterno As New List(Of ColonnaTabellaTrasferimentiHardwarePerPostazione)

    ''' <summary>
    ''' Order slot to upper-case column name, rebuilt on each read of the order key; its ascending
    ''' keys give the final on-screen sequence.
    ''' </summary>
    Private SortedListOrdiniColonna As New SortedList(Of Integer, String)
    ''' <summary>
    ''' Upper-case column name to slot, used while reading the order key so that a name appearing
    ''' under a second slot raises on Add and is skipped.
    ''' </summary>
    Private SortedListNomiColonna As New SortedList(Of String, Integer)

    ''' <summary>
    ''' Builds every column first, then loads visibility and then order for the default layout,
    ''' writing defaults back when either key is absent.
    ''' </summary>
    Public Sub New(ByVal VersioneDatabase As Version)
        VersioneDatabaseInterno = VersioneDatabase
        For i As IndiceColonnaTabellaTrasferimentiHardwarePerPostazione = PRIMA_COLONNA To ULTIMA_COLONNA
            ListaColonneInterno.Add(New ColonnaTabellaTrasferimentiHardwarePerPostazione(i, VersioneDatabase))
        Next
        ' Visibility is read first because it creates the Tabelle and table keys, which
        ' LeggiChiaveOrdineColonne only opens and expects to find.
        LeggiChiaveMostraColonne("")
        LeggiChiaveOrdineColonne("")
    End Sub

    ''' <summary>
    ''' Lower bound of every column loop in this class; the enum members between these two bounds
    ''' are the columns that exist.
    ''' </summary>
    Public ReadOnly Property PRIMA_COLONNA As IndiceColonnaTabellaTrasferimentiHardwarePerPostazione
        Get
            Return IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DESCRIZIONE_ORGANIZZAZIONE
        End Get
    End Property

    ''' <summary>
    ''' Upper bound of every column loop; an enum member beyond DATA_SCARICAMENTO is ignored unless
    ''' this bound moves.
    ''' </summary>
    Public ReadOnly Property ULTIMA_COLONNA As IndiceColonnaTabellaTrasferimentiHardwarePerPostazione
        Get
            Return IndiceColonnaTabellaTrasferimentiHardwarePerPostazione.DATA_SCARICAMENTO
        End Get
    End Property

    ''' <summary>
    ''' True when the key Layouts\NomeLayout exists under the table key; unlike the read and write
    ''' methods, the name is not trimmed here.
    ''' </summary>
    Public Function LayoutGiàPresente(ByVal NomeLayout As String) As Boolean

        LayoutGiàPresente = False
        Dim KEY_CU As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaTrasferimentiHardwarePerPostazione\Layouts\" & NomeLayout, False)
        If KEY_CU IsNot Nothing Then
            LayoutGiàPresente = True
            KEY_CU.Close()
        End If

    End Function

    ''' <summary>
    ''' Saves each column's visibility flag under the default MostraColonne key when NomeLayout is
    ''' blank, otherwise under Layouts\NomeLayout\MostraColonne.
    ''' </summary>
    Public Sub ScriviChiaveMostraColonne(ByVal NomeLayout As String)

        Dim KEY_CU, KEY_Tab, KEY_Tab_Tab As Microsoft.Win32.RegistryKey, KEY_MostraColonne As Microsoft.Win32.RegistryKey
        Dim Indice As Integer

        NomeLayout = Trim(NomeLayout)

        ' Software\GarbeVo must already exist under the current user. Only the keys below it are
        ' created, and a missing root fails on the next line.
        KEY_CU = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
        KEY_Tab = KEY_CU.OpenSubKey("Tabelle", True)
        If KEY_Tab Is Nothing Then KEY_Tab = KEY_CU.CreateSubKey("Tabelle")

        KEY_Tab_Tab = KEY_Tab.OpenSubKey("TabellaTrasferimentiHardwarePerPostazione", True)
        If KEY_Tab_Tab Is Nothing Then KEY_Tab_Tab = KEY_Tab.CreateSubKey("TabellaTrasferimentiHardwarePerPostazione")

        If KEY_Tab_Tab IsNot Nothing Then
            If Trim(NomeLayout) <> "" Then
                Try
                    ' Any exception from the delete, such as the key not existing, is ignored and
                    ' CreateSubKey then opens or creates the target key.
                    KEY_Tab_Tab.DeleteSubKey("Layouts\" & NomeLayout)
                Catch ex As Exception
                End Try
                KEY_MostraColonne = KEY_Tab_Tab.CreateSubKey("Layouts\" & NomeLayout & "\MostraColonne")
            Else
                Try
                    KEY_Tab_Tab.DeleteSubKey("MostraColonne")
                Catch ex As Exception
                End Try
                KEY_MostraColonne = KEY_Tab_Tab.CreateSubKey("MostraColonne")
            End If
            ' SetValue stores each Boolean as the string True or False, keyed by the column's
            ' ChiaveRegistroMostra.
            For Indice = PRIMA_COLONNA To ULTIMA_COLONNA
                KEY_MostraColonne.SetValue(ListaColonneInterno.ToArray()(Indice).ChiaveRegistroMostra, ListaColonneInterno.ToArray()(Indice).SwMostraColonna)
            Next
            KEY_MostraColonne.Close()
            KEY_Tab_Tab.Close()
            KEY_Tab.Close()
            KEY_CU.Close()
        End If

    End Sub

    ''' <summary>
    ''' Writes one value per column whose name is ColonnaNN, with NN from the column's current
    ''' order, and whose data is the column name; the same default-or-named key choice as the
    ''' visibility writer applies.
    ''' </summary>
    Friend Sub ScriviChiaveOrdineColonne(ByVal NomeLayout As String)

        Dim KEY_CU, KEY_Tab, KEY_Tab_Tab As Microsoft.Win32.RegistryKey, KEY_OrdineColonne As Microsoft.Win32.RegistryKey
        Dim Indice As Integer
        Dim NomeChiave As String

        ' The lookups are only rebuilt by the reader, so they are emptied here rather than left
        ' describing an order that is about to change.
        SortedListNomiColonna.Clear()
        SortedListOrdiniColonna.Clear()

        NomeLayout = Trim(NomeLayout)

        KEY_CU = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
        KEY_Tab = KEY_CU.OpenSubKey("Tabelle", True)
        If KEY_Tab Is Nothing Then KEY_Tab = KEY_CU.CreateSubKey("Tabelle")

        KEY_Tab_Tab = KEY_Tab.OpenSubKey("TabellaTrasferimentiHardwarePerPostazione", True)
        If KEY_Tab_Tab Is Nothing Then KEY_Tab_Tab = KEY_Tab.CreateSubKey("TabellaTrasferimentiHardwarePerPostazione")

        If KEY_Tab_Tab IsNot Nothing Then
            If Trim(NomeLayout) <> "" Then
                Try
                    KEY_Tab_Tab.DeleteSubKey("Layouts\" & NomeLayout)
                Catch ex As Exception
                End Try
                KEY_OrdineColonne = KEY_Tab_Tab.CreateSubKey("Layouts\" & NomeLayout & "\OrdineColonne")
            Else
                Try
                    KEY_Tab_Tab.DeleteSubKey("OrdineColonne")
                Catch ex As Exception
                End Try
                KEY_OrdineColonne = KEY_Tab_Tab.CreateSubKey("OrdineColonne")
            End If
            For Indice = PRIMA_COLONNA To ULTIMA_COLONNA
                Try
                    ' Order 5 gives Colonna05 and order 12 gives Colonna12; only the last two
                    ' digits are kept, so order 123 would give Colonna23.
                    NomeChiave = "Colonna" & Right("00" & CStr(ListaColonneInterno.ToArray()(Indice).OrdineColonna), 2)
                    ' Two columns holding the same order write to the same value name, and the
                    ' later column in index order wins; a failure for one column does not stop the
                    ' others.
                    KEY_OrdineColonne.SetValue(NomeChiave, ListaColonneInterno.ToArray()(Indice).NomeColonna)
                Catch ex As Exception
                End Try
            Next
            KEY_OrdineColonne.Close()
            KEY_Tab_Tab.Close()
            KEY_Tab.Close()
            KEY_CU.Close()
        End If

    End Sub


    ''' <summary>
    ''' Loads visibility flags from the default key or from a named layout, falling back to built-in
    ''' defaults when the key is missing.
    ''' </summary>
    Public Sub LeggiChiaveMostraColonne(ByVal NomeLayout As String)

        Dim KEY_CU, KEY_Tab, KEY_Tab_Tab As Microsoft.Win32.RegistryKey, KEY_MostraColonne As Microsoft.Win32.RegistryKey
        Dim Indice As Integer
        Dim SwMostra As Boolean

        KEY_CU = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
        KEY_Tab = KEY_CU.OpenSubKey("Tabelle", True)
        If KEY_Tab Is Nothing Then KEY_Tab = KEY_CU.CreateSubKey("Tabelle")
        KEY_Tab_Tab = KEY_Tab.OpenSubKey("TabellaTrasferimentiHardwarePerPostazione", True)
        If KEY_Tab_Tab Is Nothing Then KEY_Tab_Tab = KEY_Tab.CreateSubKey("TabellaTrasferimentiHardwarePerPostazione")

        NomeLayout = Trim(NomeLayout)
        If NomeLayout = "" Then
            KEY_MostraColonne = KEY_Tab_Tab.OpenSubKey("MostraColonne", False)
        Else
            KEY_MostraColonne = KEY_Tab_Tab.OpenSubKey("Layouts\" & NomeLayout & "\MostraColonne", False)
        End If

        ' With no stored key, only the columns whose index value is 1, 7, 13, 17 or 19 are
        ' switched on; the rest keep the flag their constructor gave them.
        If KEY_MostraColonne Is Nothing Then

            For Indice = PRIMA_COLONNA To ULTIMA_COLONNA
                If Indice = 7 _
                Or Indice = 17 _
                Or Indice = 13 _
                Or Indice = 19 _
                Or Indice = 1 Then
                    ListaColonneInterno.ToArray()(Indice).SwMostraColonna = True
                End If
            Next
            KEY_Tab_Tab.Close()
            KEY_Tab.Close()
            KEY_CU.Close()
            ' The defaults are written at once, so the next read finds the key and takes the other
            ' branch.
            ScriviChiaveMostraColonne("")
        Else
            For Indice = PRIMA_COLONNA To ULTIMA_COLONNA
                ' A missing value gives Nothing, which converts to False; the stored strings True
                ' and False convert back to the matching Boolean.
                SwMostra = KEY_MostraColonne.GetValue(ListaColonneInterno.ToArray()(Indice).ChiaveRegistroMostra)
                ListaColonneInterno.ToArray()(Indice).SwMostraColonna = SwMostra
            Next
            KEY_MostraColonne.Close()
            KEY_Tab_Tab.Close()
            KEY_Tab.Close()
            KEY_CU.Close()
        End If

        ' Loading a named layout also copies its flags into the default key, making it the layout
        ' used at the next construction.
        If NomeLayout <> "" Then
            ScriviChiaveMostraColonne("")
        End If

    End Sub

    ''' <summary>
    ''' Reads the ColonnaNN values, keeps the first valid slot for each column name, appends columns
    ''' never placed, then numbers all columns 0, 1, 2… in slot order so gaps and duplicates
    ''' collapse.
    ''' </summary>
    Public Sub LeggiChiaveOrdineColonne(ByVal NomeLayout As String)

        ' 21 09 2017 : si ottengono 3 tipi di dati all'interno della KEY_OrdineColonne, e quindi di gestione:
        '              1) Nomi non validi anche se valorizzati al relativo indice, che vanno semplicemente ignorati
        '                 (name = "Colonna" - value = "")
        '              2) Nomi duplicati, con indici duplicati, che vanno integralmente bonificati riordinandoli, 
        '                 senza che però le coppie siano corrette neppure al loro interno 
        '                 (name = "Colonna05" - value = "DESCRIZIONE_MAGAZZINO")
        '              3) Nomi duplicati, che sarebbero coppie corrette sia al loro interno, sia nel match degli ordini,
        '                 che vanno riordinati solo nella sequenza logica eventualmente presentando gap
        '                 (name = "Colonna10" - value = "CODICE_ARTICOLO")
        '                 (name = "Colonna11" - value = "CODICE_ARTICOLO")

        Dim KEY_CU, KEY_Tab, KEY_Tab_Tab As Microsoft.Win32.RegistryKey, KEY_OrdineColonna As Microsoft.Win32.RegistryKey
        Dim Indice As Integer
        Dim NomeChiave, NomeColonna As String
        Dim SwRiscrivi As Boolean

        ' Reset for every non-empty entry, so it only tells whether the current entry is a
        ' duplicate.
        SwRiscrivi = False

        SortedListNomiColonna.Clear()
        SortedListOrdiniColonna.Clear()

        ' None of these keys is created here; they are expected to exist already.
        KEY_CU = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
        KEY_Tab = KEY_CU.OpenSubKey("Tabelle", True)
        KEY_Tab_Tab = KEY_Tab.OpenSubKey("TabellaTrasferimentiHardwarePerPostazione", True)

        NomeLayout = Trim(NomeLayout)
        If NomeLayout = "" Then
            KEY_OrdineColonna = KEY_Tab_Tab.OpenSubKey("OrdineColonne", False)
        Else
            KEY_OrdineColonna = KEY_Tab_Tab.OpenSubKey("Layouts\" & NomeLayout & "\OrdineColonne", False)
        End If
        ' The OrdineColonne handle stays usable after its parents are closed, and it is closed
        ' once reading ends.
        KEY_Tab_Tab.Close()
        KEY_Tab.Close()
        KEY_CU.Close()

        ' Without a stored key, each column's order becomes its own index, and that order is saved
        ' as the default.
        If KEY_OrdineColonna Is Nothing Then
            For Indice = PRIMA_COLONNA To ULTIMA_COLONNA
                ListaColonneInterno.ToArray()(Indice).ForzaOrdineColonna(Indice)
            Next
            ScriviChiaveOrdineColonne("")
            Exit Sub
        Else
            ' Every column starts unplaced; a column is marked processed only when a valid,
            ' first-seen entry names it.
            For Indice = PRIMA_COLONNA To ULTIMA_COLONNA
                Me.ColonnaPerIndice(Indice).SpuntaSwColonnaProcessata(False)
            Next

            For Indice = PRIMA_COLONNA To ULTIMA_COLONNA
                ' Slots are probed only from Colonna00 up to the highest column index, so values
                ' stored under larger slot numbers are never read.
                NomeChiave = "Colonna" & Right("00" & CStr(Indice), 2)
                NomeColonna = UCase(Trim(KEY_OrdineColonna.GetValue(NomeChiave)))

                If NomeColonna <> "" Then
                    SwRiscrivi = False

                    ' Names are compared upper-case against the known column names; an unknown
                    ' name is dropped without marking any column.
                    If NomeColonnaValido(NomeColonna) Then
                        Try
                            ' A name already seen under an earlier slot throws here, and the later
                            ' slot is discarded, so the first occurrence keeps its position.
                            SortedListNomiColonna.Add(NomeColonna, Indice)
                        Catch ex As Exception
                            SwRiscrivi = True
                        End Try
                        If Not SwRiscrivi Then
                            Try
                                SortedListOrdiniColonna.Add(Indice, NomeColonna)
                            Catch ex As Exception
                                SwRiscrivi = True
                            End Try
                            If Not SwRiscrivi Then
                                If ColonnaPerNome(NomeColonna) IsNot Nothing Then
                                    ColonnaPerNome(NomeColonna).SpuntaSwColonnaProcessata(True)
                                End If
                            End If
                        End If
                    End If
                End If
            Next

            ' Unplaced columns go after the highest used slot in index order; with an empty list
            ' the first one gets slot 1, since the maximum starts at 0.
            For Indice = PRIMA_COLONNA To ULTIMA_COLONNA
                If Not Me.ColonnaPerIndice(Indice).SwColonnaProcessata Then
                    SortedListOrdiniColonna.Add(ValoreChiaveOrdiniMassimo() + 1, UCase(Me.ColonnaPerIndice(Indice).NomeColonna))
                    Me.ColonnaPerIndice(Indice).SpuntaSwColonnaProcessata(True)
                End If
            Next

            ' Values(Indice) is the Indice-th name in ascending slot order, so slots 0, 1, 2 and 5
            ' holding A, B, C and D plus an appended E at 6 give orders A0, B1, C2, D3 and E4.
            For Indice = PRIMA_COLONNA To ULTIMA_COLONNA
                Try
                    ImpostaOrdineInizialeColonnaPerNome(SortedListOrdiniColonna.Values(Indice), Indice)
                Catch ex As Exception
                    ' When fewer names than columns were collected, the remaining positions fall
                    ' back to giving that index its own number.
                    ImpostaOrdineInizialeColonnaPerIndice(Indice, Indice)
                End Try
            Next
            KEY_OrdineColonna.Close()

        End If

        ' A named layout's resulting order is copied into the default key; when the default key
        ' itself was read, the compacted order stays in memory only.
        If NomeLayout <> "" Then
            ScriviChiaveOrdineColonne("")
        End If


    End Sub


    ''' <summary>
    ''' Linear scan over the slot keys starting from 0, so an empty list or only negative keys yield
    ''' 0.
    ''' </summary>
    Public Function ValoreChiaveOrdiniMassimo() As Integer

        ValoreChiaveOrdiniMassimo = 0
        For LoopSortedList = 0 To SortedListOrdiniColonna.Count - 1
            If SortedListOrdiniColonna.Keys(LoopSortedList) > ValoreChiaveOrdiniMassimo Then
                ValoreChiaveOrdiniMassimo = SortedListOrdiniColonna.Keys(LoopSortedList)
            End If
        Next

    End Function

    ''' <summary>
    ''' Case-insensitive check of the given text against every column name in the range.
    ''' </summary>
    Public Function NomeColonnaValido(ByVal NomeChiave As String) As Boolean

        NomeColonnaValido = False
        For Indice As IndiceColonnaTabellaTrasferimentiHardwarePerPostazione = PRIMA_COLONNA To ULTIMA_COLONNA
            If UCase(ListaColonneInterno(Indice).NomeColonna) = UCase(NomeChiave) Then
                NomeColonnaValido = True
                Exit For
            End If
        Next

    End Function

    ''' <summary>
    ''' Default property: returns the column stored at the list position equal to the enum value.
    ''' </summary>
    Default Public ReadOnly Property ColonnaPerIndice(ByVal IndiceColonna As IndiceColonnaTabellaTrasferimentiHardwarePerPostazione) As ColonnaTabellaTrasferimentiHardwarePerPostazione
        Get
            Return ListaColonneInterno.ToArray()(IndiceColonna)
        End Get
    End Property

    ''' <summary>
    ''' Case-insensitive lookup returning the first matching column, or Nothing when no column has
    ''' that name.
    ''' </summary>
    Public ReadOnly Property ColonnaPerNome(ByVal NomeColonna As String) As ColonnaTabellaTrasferimentiHardwarePerPostazione
        Get
            ColonnaPerNome = Nothing
            For Indice As IndiceColonnaTabellaTrasferimentiHardwarePerPostazione = PRIMA_COLONNA To ULTIMA_COLONNA
                If UCase(ListaColonneInterno.ToArray()(Indice).NomeColonna) = UCase(NomeColonna) Then
                    ColonnaPerNome = ListaColonneInterno.ToArray()(Indice)
                    Exit For
                End If
            Next
        End Get
    End Property

    ''' <summary>
    ''' Returns the first column, in index order, whose current order equals the argument, or
    ''' Nothing when none does.
    ''' </summary>
    Public ReadOnly Property ColonnaPerOrdine(ByVal OrdineColonna As Integer) As ColonnaTabellaTrasferimentiHardwarePerPostazione
        Get
            ColonnaPerOrdine = Nothing
            For Indice As IndiceColonnaTabellaTrasferimentiHardwarePerPostazione = PRIMA_COLONNA To ULTIMA_COLONNA
                If ListaColonneInterno.ToArray()(Indice).OrdineColonna = OrdineColonna Then
                    ColonnaPerOrdine = ListaColonneInterno.ToArray()(Indice)
                    Exit For
                End If
            Next
        End Get
    End Property

    ''' <summary>
    ''' Sets the order directly without moving any other column, so duplicates are possible; the
    ''' reader relies on this while renumbering every column in turn.
    ''' </summary>
    Public Sub ImpostaOrdineInizialeColonnaPerNome(ByVal NomeColonna As String, ByVal Ordine As Integer)
        For Indice As IndiceColonnaTabellaTrasferimentiHardwarePerPostazione = PRIMA_COLONNA To ULTIMA_COLONNA
            If UCase(ListaColonneInterno.ToArray()(Indice).NomeColonna) = UCase(NomeColonna) Then
                ListaColonneInterno.ToArray()(Indice).ForzaOrdineColonna(Ordine)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same direct assignment, addressed by list position; no other column is adjusted.
    ''' </summary>
    Public Sub ImpostaOrdineInizialeColonnaPerIndice(ByVal IndiceColonna As Integer, ByVal Ordine As Integer)
        ListaColonneInterno.ToArray()(IndiceColonna).ForzaOrdineColonna(Ordine)
    End Sub

    ''' <summary>
    ''' Swaps positions: the column now holding NuovoOrdine takes the moved column's old order,
    ''' keeping orders a permutation. With A at 2 and B at 5, moving A to 5 puts B at 2. An unknown
    ''' name raises on the first lookup because ColonnaPerNome returns Nothing.
    ''' </summary>
    Public Sub ImpostaOrdineColonnaPerNome(ByVal NomeColonna As String, ByVal NuovoOrdine As Integer)

        Dim Indice As Integer
        Dim VecchioOrdine As Integer

        VecchioOrdine = ColonnaPerNome(NomeColonna).OrdineColonna
        If VecchioOrdine <> NuovoOrdine Then
            For Indice = PRIMA_COLONNA To ULTIMA_COLONNA
                ' If no column holds NuovoOrdine, nothing is swapped and VecchioOrdine is simply
                ' left free.
                If ListaColonneInterno.ToArray()(Indice).OrdineColonna = NuovoOrdine Then
                    ListaColonneInterno.ToArray()(Indice).ForzaOrdineColonna(VecchioOrdine)
                    Exit For
                End If
            Next

            For Indice = PRIMA_COLONNA To ULTIMA_COLONNA
                If UCase(ListaColonneInterno.ToArray()(Indice).NomeColonna) = UCase(NomeColonna) Then
                    ListaColonneInterno.ToArray()(Indice).ForzaOrdineColonna(NuovoOrdine)
                    Exit For
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' The same swap as ImpostaOrdineColonnaPerNome, but the moved column is chosen by its list
    ''' position instead of its name.
    ''' </summary>
    Public Sub ImpostaOrdineColonnaPerIndice(ByVal IndiceColonna As Integer, ByVal NuovoOrdine As Integer)

        Dim Indice As Integer
        Dim VecchioOrdine As Integer

        VecchioOrdine = Me.ColonnaPerIndice(IndiceColonna).OrdineColonna
        If VecchioOrdine <> NuovoOrdine Then
            For Indice = PRIMA_COLONNA To ULTIMA_COLONNA
                If ListaColonneInterno.ToArray()(Indice).OrdineColonna = NuovoOrdine Then
                    ListaColonneInterno.ToArray()(Indice).ForzaOrdineColonna(VecchioOrdine)
                    Exit For
                End If
            Next
            ListaColonneInterno.ToArray()(IndiceColonna).ForzaOrdineColonna(NuovoOrdine)
        End If

    End Sub

End Class
