''' <summary>
''' Keeps one ColonnaTabellaChiamate per value from PRIMA_COLONNA to ULTIMA_COLONNA, and saves and
''' loads which columns are shown, and in what order, in the current user's registry under a
''' TabellaChiamateChiuse key, with a Layouts\&lt;name&gt; branch for named layouts. The constructor
''' builds the columns, then loads visibility and order from the unnamed key; a missing key gets
''' defaults written back at once. Loading a named layout also copies it to the unnamed key. Imposta
''' methods reorder columns by swapping order values, and the sorted lists are rebuilt by each order
''' read.
''' </summary>
Public Class TabellaChiamateChiuse

    ''' <summary>
    ''' Column objects in creation order; every method indexes it with the enum's numeric value,
    ''' which matches the list position while PRIMA_COLONNA is zero and the values run without gaps.
    ''' </summary>
    Private ListaColonne_internal As New List(Of ColonnaTabellaChiamate)
    ''' <summary>
    ''' Filled by LeggiChiaveOrdineColonne: key is the slot read from the registry, or an appended
    ''' slot past the largest, and value the upper-case column name; its values in key order decide
    ''' the final column order.
    ''' </summary>
    Private SortedListOrdiniColonna_internal As New SortedList(Of Integer, String)
    ''' <summary>
    ''' Upper-case column name to the slot it was read from; used to detect a name stored in two
    ''' slots, of which only the first counts.
    ''' </summary>
    Private SortedListNomiColonna_internal As New SortedList(Of String, Integer)
    Public Sub New()
        For Indice As IndiceColonnaTabellaChiamate = PRIMA_COLONNA To ULTIMA_COLONNA
            ListaColonne_internal.Add(New ColonnaTabellaChiamate(Indice))
        Next

        ' Visibility is read before order because it creates the Tabelle and TabellaChiamateChiuse
        ' keys, which LeggiChiaveOrdineColonne only opens.
        LeggiChiaveMostraColonne("")
        LeggiChiaveOrdineColonne("")
    End Sub
    Public ReadOnly Property PRIMA_COLONNA As IndiceColonnaTabellaChiamate
        Get
            Return IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE
        End Get
    End Property
    Public ReadOnly Property ULTIMA_COLONNA As IndiceColonnaTabellaChiamate
        Get
            Return IndiceColonnaTabellaChiamate.DATA_FIX_LIMITE
        End Get
    End Property
    Public Function LayoutGiàPresente(NomeLayout As String) As Boolean
        Dim ABCD_Sottochiave As Microsoft.Win32.RegistryKey
        LayoutGiàPresente = False
        ' Opened read-only just to test existence; the name is used as given, without the trimming
        ' the other methods apply.
        ABCD_Sottochiave = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaChiamateChiuse\Layouts\" & NomeLayout, False)
        If Not ABCD_Sottochiave Is Nothing Then
            LayoutGiàPresente = True
            ABCD_Sottochiave.Close()
        End If
    End Function
    ''' <summary>
    ''' Writes each column's visibility flag as a value named by its ChiaveRegistroMostra, into the
    ''' unnamed MostraColonne key when the name is blank, or into Layouts\&lt;name&gt;\MostraColonne
    ''' otherwise.
    ''' </summary>
    Public Sub ScriviChiaveMostraColonne(NomeLayout As String)
        Dim ChiaveSoftware As Microsoft.Win32.RegistryKey
        Dim ChiaveTabelle As Microsoft.Win32.RegistryKey
        Dim ChiaveTabellaChiamateChiuse As Microsoft.Win32.RegistryKey
        Dim ChiaveMostraColonne As Microsoft.Win32.RegistryKey
        Dim NumeroColonna As Integer
        ' Trimmed so a name of only spaces counts as blank and selects the unnamed key.
        NomeLayout = Trim(NomeLayout)

        ' Only Tabelle and the keys below it are created. Software\GarbeVo must already exist, or
        ' the next line throws on Nothing.
        ChiaveSoftware = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
        ChiaveTabelle = ChiaveSoftware.OpenSubKey("Tabelle", True)
        If ChiaveTabelle Is Nothing Then ChiaveTabelle = ChiaveSoftware.CreateSubKey("Tabelle")
        ChiaveTabellaChiamateChiuse = ChiaveTabelle.OpenSubKey("TabellaChiamateChiuse", True)
        If ChiaveTabellaChiamateChiuse Is Nothing Then ChiaveTabellaChiamateChiuse = ChiaveTabelle.CreateSubKey("TabellaChiamateChiuse")

        If Not ChiaveTabellaChiamateChiuse Is Nothing Then
            'ORA PUÒ TRANQUILLAMENTE SCRIVERE.....
            If Trim(NomeLayout) <> "" Then
                Try
                    ' The swallowed exception covers a layout key that does not exist and one that
                    ' still has subkeys, which DeleteSubKey refuses to remove; CreateSubKey then
                    ' reopens the existing key and SetValue overwrites each value.
                    ChiaveTabellaChiamateChiuse.DeleteSubKey("Layouts\" & NomeLayout)
                Catch ex As Exception
                End Try
                ChiaveMostraColonne = ChiaveTabellaChiamateChiuse.CreateSubKey("Layouts\" & NomeLayout & "\MostraColonne")
            Else
                Try
                    ' As written here MostraColonne holds only values, so this delete clears names
                    ' no longer written; when the key is missing it throws and is ignored.
                    ChiaveTabellaChiamateChiuse.DeleteSubKey("MostraColonne")
                Catch ex As Exception
                End Try
                ChiaveMostraColonne = ChiaveTabellaChiamateChiuse.CreateSubKey("MostraColonne")
            End If
            For NumeroColonna = PRIMA_COLONNA To ULTIMA_COLONNA
                ' A Boolean passed to SetValue is stored as its string form, which
                ' LeggiChiaveMostraColonne turns back with CBool.
                ChiaveMostraColonne.SetValue(ListaColonne_internal.ToArray()(NumeroColonna).ChiaveRegistroMostra, ListaColonne_internal.ToArray()(NumeroColonna).SwMostraColonna)
            Next
            ChiaveMostraColonne.Close()
            ChiaveTabellaChiamateChiuse.Close()
            ChiaveTabelle.Close()
            ChiaveSoftware.Close()
        End If
    End Sub
    ''' <summary>
    ''' Writes one value per column: name "Colonna" plus the column's OrdineColonna in two digits,
    ''' data the column name. Example: order 7 goes to Colonna07. Right keeps only two digits, so
    ''' orders must stay within 0 to 99 for names to stay distinct, and two columns with the same
    ''' order write the same name, the later one winning.
    ''' </summary>
    Friend Sub ScriviChiaveOrdineColonne(NomeLayout As String)


        Dim NumeroColonna As Integer, NomeChiave As String
        Dim ChiaveSoftware As Microsoft.Win32.RegistryKey
        Dim ChiaveTabelle As Microsoft.Win32.RegistryKey
        Dim ChiaveTabellaChiamateChiuse As Microsoft.Win32.RegistryKey
        Dim ChiaveOrdineColonne As Microsoft.Win32.RegistryKey

        ' Clearing here means that after any order write, including the one that ends the loading
        ' of a named layout, both sorted lists stay empty until the next read.
        SortedListNomiColonna_internal.Clear()
        SortedListOrdiniColonna_internal.Clear()

        NomeLayout = Trim(NomeLayout)

        ChiaveSoftware = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
        ChiaveTabelle = ChiaveSoftware.OpenSubKey("Tabelle", True)
        If ChiaveTabelle Is Nothing Then ChiaveTabelle = ChiaveSoftware.CreateSubKey("Tabelle")
        ChiaveTabellaChiamateChiuse = ChiaveTabelle.OpenSubKey("TabellaChiamateChiuse", True)
        If ChiaveTabellaChiamateChiuse Is Nothing Then ChiaveTabellaChiamateChiuse = ChiaveTabelle.CreateSubKey("TabellaChiamateChiuse")

        If Not ChiaveTabellaChiamateChiuse Is Nothing Then
            'ORA PUÒ TRANQUILLAMENTE SCRIVERE.....
            If Trim(NomeLayout) <> "" Then
                Try
                    ' Same swallowed cases as in ScriviChiaveMostraColonne; a MostraColonne subkey
                    ' already written for this layout makes the delete fail, so it survives.
                    ChiaveTabellaChiamateChiuse.DeleteSubKey("Layouts\" & NomeLayout)
                Catch ex As Exception
                End Try
                ChiaveOrdineColonne = ChiaveTabellaChiamateChiuse.CreateSubKey("Layouts\" & NomeLayout & "\OrdineColonne")

            Else
                Try
                    ChiaveTabellaChiamateChiuse.DeleteSubKey("OrdineColonne")
                Catch ex As Exception
                End Try
                ChiaveOrdineColonne = ChiaveTabellaChiamateChiuse.CreateSubKey("OrdineColonne")
            End If
            For NumeroColonna = PRIMA_COLONNA To ULTIMA_COLONNA
                ' Errors for a single column are swallowed so the remaining columns are still
                ' written.
                Try
                    NomeChiave = "Colonna" & Right("00" & CStr(ListaColonne_internal.ToArray()(NumeroColonna).OrdineColonna), 2)
                    ChiaveOrdineColonne.SetValue(NomeChiave, ListaColonne_internal.ToArray()(NumeroColonna).NomeColonna)
                Catch ex As Exception
                End Try
            Next
            ChiaveOrdineColonne.Close()
            ChiaveTabellaChiamateChiuse.Close()
            ChiaveTabelle.Close()
            ChiaveSoftware.Close()
        End If
    End Sub
    ''' <summary>
    ''' Loads each column's visibility flag from the unnamed key or from
    ''' Layouts\&lt;name&gt;\MostraColonne, creating the parent keys if missing.
    ''' </summary>
    Public Sub LeggiChiaveMostraColonne(NomeLayout As String)
        Dim ChiaveSoftware As Microsoft.Win32.RegistryKey
        Dim ChiaveTabelle As Microsoft.Win32.RegistryKey
        Dim ChiaveTabellaChiamateChiuse As Microsoft.Win32.RegistryKey
        Dim ChiaveMostraColonne As Microsoft.Win32.RegistryKey
        Dim SwColonnaProcessata As Boolean
        Dim NumeroColonna As Integer

        ChiaveSoftware = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
        ChiaveTabelle = ChiaveSoftware.OpenSubKey("Tabelle", True)
        If ChiaveTabelle Is Nothing Then ChiaveTabelle = ChiaveSoftware.CreateSubKey("Tabelle")
        ChiaveTabellaChiamateChiuse = ChiaveTabelle.OpenSubKey("TabellaChiamateChiuse", True)
        If ChiaveTabellaChiamateChiuse Is Nothing Then ChiaveTabellaChiamateChiuse = ChiaveTabelle.CreateSubKey("TabellaChiamateChiuse")

        NomeLayout = Trim(NomeLayout)
        If NomeLayout = "" Then
            ChiaveMostraColonne = ChiaveTabellaChiamateChiuse.OpenSubKey("MostraColonne", False)
        Else
            ChiaveMostraColonne = ChiaveTabellaChiamateChiuse.OpenSubKey("Layouts\" & NomeLayout & "\MostraColonne", False)
        End If
        ' With no key stored, a fixed set of list positions is switched on and written to the
        ' unnamed key; positions outside the set keep the flag they already had. This branch also
        ' runs when a named layout lacks the key, and still writes to the unnamed key.
        If ChiaveMostraColonne Is Nothing Then
            For NumeroColonna = PRIMA_COLONNA To ULTIMA_COLONNA
                If NumeroColonna = 1 Or NumeroColonna = 2 Or NumeroColonna = 3 Or NumeroColonna = 4 Or NumeroColonna = 40 Or NumeroColonna = 12 Or NumeroColonna = 49 Or NumeroColonna = 8 Or NumeroColonna = 25 Or NumeroColonna = 61 Or NumeroColonna = 23 Then
                    ListaColonne_internal.ToArray()(NumeroColonna).SwMostraColonna = True
                End If
            Next
            ScriviChiaveMostraColonne("")
            ChiaveTabellaChiamateChiuse.Close()
            ChiaveTabelle.Close()
            ChiaveSoftware.Close()
        Else
            For NumeroColonna = PRIMA_COLONNA To ULTIMA_COLONNA
                ' A missing value gives Nothing from GetValue and CBool(Nothing) is False, so a
                ' column without a stored value becomes hidden.
                SwColonnaProcessata = CBool(ChiaveMostraColonne.GetValue(ListaColonne_internal.ToArray()(NumeroColonna).ChiaveRegistroMostra))
                ListaColonne_internal.ToArray()(NumeroColonna).SwMostraColonna = SwColonnaProcessata
            Next
            ChiaveMostraColonne.Close()
            ChiaveTabellaChiamateChiuse.Close()
            ChiaveTabelle.Close()
            ChiaveSoftware.Close()
        End If
        ' Copies a loaded named layout into the unnamed key, so the next constructor starts from
        ' it.
        If NomeLayout <> "" Then
            ScriviChiaveMostraColonne("")
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds column order from the stored slots Colonna00, Colonna01 and so on, where slot n
    ''' names the column to place n-th.
    ''' </summary>
    Public Sub LeggiChiaveOrdineColonne(NomeLayout As String)
        Dim ChiaveSoftware As Microsoft.Win32.RegistryKey
        Dim ChiaveTabelle As Microsoft.Win32.RegistryKey
        Dim ChiaveTabellaChiamateChiuse As Microsoft.Win32.RegistryKey
        Dim ChiaveOrdineColonne As Microsoft.Win32.RegistryKey
        Dim NomeChiave As String
        Dim NomeColonna As String
        Dim SwChiaveDuplicata As Boolean
        Dim NumeroColonna As Integer

        SwChiaveDuplicata = False
        SortedListNomiColonna_internal.Clear()
        SortedListOrdiniColonna_internal.Clear()

        ' Tabelle and TabellaChiamateChiuse are opened here, not created, so they must already
        ' exist; the constructor ensures this by reading visibility first.
        ChiaveSoftware = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
        ChiaveTabelle = ChiaveSoftware.OpenSubKey("Tabelle", True)
        ChiaveTabellaChiamateChiuse = ChiaveTabelle.OpenSubKey("TabellaChiamateChiuse", True)
        NomeLayout = Trim(NomeLayout)
        If NomeLayout = "" Then
            ChiaveOrdineColonne = ChiaveTabellaChiamateChiuse.OpenSubKey("OrdineColonne", False)
        Else
            ChiaveOrdineColonne = ChiaveTabellaChiamateChiuse.OpenSubKey("Layouts\" & NomeLayout & "\OrdineColonne", False)
        End If
        ' No stored order: each column gets its own position as order, and that is saved to the
        ' unnamed key.
        If ChiaveOrdineColonne Is Nothing Then
            For NumeroColonna = PRIMA_COLONNA To ULTIMA_COLONNA
                ListaColonne_internal.ToArray()(NumeroColonna).ForzaOrdineColonna(NumeroColonna)
            Next
            ScriviChiaveOrdineColonne("")
        Else
            'RESETTO LE EVENTUALI SPUNTE 
            For NumeroColonna = PRIMA_COLONNA To ULTIMA_COLONNA
                ColonnaPerIndice(NumeroColonna).SpuntaSwColonnaProcessata(False)
            Next
            For NumeroColonna = PRIMA_COLONNA To ULTIMA_COLONNA
                ' Slot names use the loop position padded to two digits, the same pattern
                ' ScriviChiaveOrdineColonne builds from OrdineColonna.
                NomeChiave = "Colonna" & Right("00" & CStr(NumeroColonna), 2)
                ' A missing value gives Nothing and CStr(Nothing) is empty, so the slot is
                ' skipped; names are upper-cased so comparisons ignore case.
                NomeColonna = UCase(Trim(CStr(ChiaveOrdineColonne.GetValue(NomeChiave))))
                If NomeColonna <> "" Then
                    SwChiaveDuplicata = False
                    If NomeColonnaValido(NomeColonna) Then
                        Try
                            ' Add throws when the name is already present, so a name stored in two
                            ' slots keeps only its first slot.
                            SortedListNomiColonna_internal.Add(NomeColonna, NumeroColonna)
                        Catch ex As Exception
                            SwChiaveDuplicata = True
                        End Try
                        If Not SwChiaveDuplicata Then
                            Try
                                SortedListOrdiniColonna_internal.Add(NumeroColonna, NomeColonna)
                            Catch ex As Exception
                                SwChiaveDuplicata = True
                            End Try
                        End If
                        If Not SwChiaveDuplicata Then
                            ' Marks the column as placed so the next loop does not append it
                            ' again.
                            If ColonnaPerNome(NomeColonna) IsNot Nothing Then ColonnaPerNome(NomeColonna).SpuntaSwColonnaProcessata(True)
                        End If
                    End If
                End If
            Next
            ' Columns named by no slot are appended after the highest slot, in position order.
            ' Example: with slots 0 to 5 filled, two unnamed columns get keys 6 and 7.
            For NumeroColonna = PRIMA_COLONNA To ULTIMA_COLONNA
                If Not ColonnaPerIndice(NumeroColonna).SwColonnaProcessata Then
                    'CI SONO DELLE COLONNE RIMASTE SENZA SETTORE: LE AGGIUNGO
                    SortedListOrdiniColonna_internal.Add(ValoreChiaveOrdiniMassimo() + 1, UCase(ColonnaPerIndice(NumeroColonna).NomeColonna))
                    ColonnaPerIndice(NumeroColonna).SpuntaSwColonnaProcessata(True)
                End If
            Next
            'Ora tutte le colonne sono spuntate e ordinate a seconda della chiave del registro.... ora le metto nell'array generale nell'ordine corretto
            'ma a seconda della loro posizione nell'arraylist sortedListOrdiniColonna
            'così facendo se ci sono degli ordini in POSIZIONE 3-4-5 e NON SONO SUCCESSIVI A pRIMA (2)  li metto lo stesso ma spero di non avere problemi....
            For NumeroColonna = PRIMA_COLONNA To ULTIMA_COLONNA
                Try
                    ' Values(n) is the n-th name in ascending key order, so gaps between keys
                    ' close up: keys 0, 2 and 7 become orders 0, 1 and 2. An index past the last
                    ' value throws, and the catch gives the column at position n order n.
                    ImpostaOrdineInizialeColonnaPerNome(SortedListOrdiniColonna_internal.Values(NumeroColonna), NumeroColonna)
                Catch ex As Exception
                    ImpostaOrdineInizialeColonnaPerIndice(NumeroColonna, NumeroColonna)
                End Try
            Next
            If NomeLayout <> "" Then
                ' Saves the loaded layout's order as the unnamed default.
                ScriviChiaveOrdineColonne("")
            End If
        End If
        ' The order key is Nothing in the default branch, hence the check.
        If ChiaveOrdineColonne IsNot Nothing Then ChiaveOrdineColonne.Close()
        ChiaveTabellaChiamateChiuse.Close()
        ChiaveTabelle.Close()
        ChiaveSoftware.Close()
    End Sub
    ''' <summary>
    ''' Largest key in the order list, or 0 when the list is empty or has no positive key;
    ''' LeggiChiaveOrdineColonne appends at this value plus one, so with an empty list the first
    ''' appended key is 1.
    ''' </summary>
    Public Function ValoreChiaveOrdiniMassimo() As Integer
        Dim NumeroInternoColonna As Integer

        ValoreChiaveOrdiniMassimo = 0
        For NumeroInternoColonna = 0 To SortedListOrdiniColonna_internal.Count - 1
            If SortedListOrdiniColonna_internal.Keys(NumeroInternoColonna) > ValoreChiaveOrdiniMassimo Then
                ValoreChiaveOrdiniMassimo = SortedListOrdiniColonna_internal.Keys(NumeroInternoColonna)
            End If
        Next
    End Function
    ''' <summary>
    ''' True when any column name matches ignoring case; slot names matching no column are dropped
    ''' by LeggiChiaveOrdineColonne.
    ''' </summary>
    Public Function NomeColonnaValido(NomeChiave As String) As Boolean
        Dim IndiceInternoColonna As Integer
        NomeColonnaValido = False
        For IndiceInternoColonna = PRIMA_COLONNA To ULTIMA_COLONNA
            If UCase(ListaColonne_internal.Item(IndiceInternoColonna).NomeColonna) = UCase(NomeChiave) Then
                NomeColonnaValido = True
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Default property, so an instance can be indexed directly with a column index; each call runs
    ''' ToArray on the list before picking the element.
    ''' </summary>
    Default Public ReadOnly Property ColonnaPerIndice(IndiceColonna As IndiceColonnaTabellaChiamate) As ColonnaTabellaChiamate
        Get
            Return ListaColonne_internal.ToArray()(IndiceColonna)
        End Get
    End Property
    ''' <summary>
    ''' First column whose name matches ignoring case, or Nothing when none does; callers that use
    ''' the result directly need a known name.
    ''' </summary>
    Public ReadOnly Property ColonnaPerNome(NomeColonna As String) As ColonnaTabellaChiamate
        Get
            Dim IndiceInternoColonna As Integer
            ColonnaPerNome = Nothing
            For IndiceInternoColonna = PRIMA_COLONNA To ULTIMA_COLONNA
                If UCase(ListaColonne_internal.ToArray()(IndiceInternoColonna).NomeColonna) = UCase(NomeColonna) Then
                    ColonnaPerNome = ListaColonne_internal.ToArray()(IndiceInternoColonna)
                    Exit For
                End If
            Next
        End Get
    End Property
    ''' <summary>
    ''' First column holding the given order value, or Nothing when no column has it.
    ''' </summary>
    Public ReadOnly Property ColonnaPerOrdine(OrdineColonna As Integer) As ColonnaTabellaChiamate
        Get
            Dim IndiceInternoColonna As Integer
            ColonnaPerOrdine = Nothing
            For IndiceInternoColonna = PRIMA_COLONNA To ULTIMA_COLONNA
                If ListaColonne_internal.ToArray()(IndiceInternoColonna).OrdineColonna = OrdineColonna Then
                    ColonnaPerOrdine = ListaColonne_internal.ToArray()(IndiceInternoColonna)
                    Exit For
                End If
            Next
        End Get
    End Property

    ''' <summary>
    ''' Sets the order without swapping, so a caller must hand out each order once to avoid two
    ''' columns sharing a value; an unknown name changes nothing.
    ''' </summary>
    Public Sub ImpostaOrdineInizialeColonnaPerNome(NomeColonna As String, Ordine As Integer)
        Dim IndiceInternoColonna As Integer

        For IndiceInternoColonna = PRIMA_COLONNA To ULTIMA_COLONNA
            If UCase(ListaColonne_internal.ToArray()(IndiceInternoColonna).NomeColonna) = UCase(NomeColonna) Then
                ListaColonne_internal.ToArray()(IndiceInternoColonna).ForzaOrdineColonna(Ordine)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Sets the order of the column at a list position directly, with no swap.
    ''' </summary>
    Public Sub ImpostaOrdineInizialeColonnaPerIndice(IndiceColonna As Integer, Ordine As Integer)
        ListaColonne_internal.ToArray()(IndiceColonna).ForzaOrdineColonna(Ordine)
    End Sub
    ''' <summary>
    ''' Moves a column to a new order by swapping: the column holding NuovoOrdine takes the old
    ''' order. Example: A at 3 moved to 5 while B holds 5 leaves B at 3 and A at 5. If no column
    ''' holds NuovoOrdine, only A changes. An unknown name throws at the first lookup, since
    ''' ColonnaPerNome returns Nothing.
    ''' </summary>
    Public Sub ImpostaOrdineColonnaPerNome(NomeColonna As String, NuovoOrdine As Integer)
        Dim OrdineAttuale As Integer
        Dim IndiceInternoColonna As Integer

        OrdineAttuale = ColonnaPerNome(NomeColonna).OrdineColonna
        If OrdineAttuale <> NuovoOrdine Then
            'LUI CERCA IL VALORE NUOVO ORDINE E LO CAMBIA CON IL VALORE ORDINE INIZIALE
            For IndiceInternoColonna = PRIMA_COLONNA To ULTIMA_COLONNA
                ' The column being moved cannot match here, because its order differs from
                ' NuovoOrdine.
                If ListaColonne_internal.ToArray()(IndiceInternoColonna).OrdineColonna = NuovoOrdine Then
                    ListaColonne_internal.ToArray()(IndiceInternoColonna).ForzaOrdineColonna(OrdineAttuale)
                    Exit For
                End If
            Next
            For IndiceInternoColonna = PRIMA_COLONNA To ULTIMA_COLONNA
                If UCase(ListaColonne_internal.ToArray()(IndiceInternoColonna).NomeColonna) = UCase(NomeColonna) Then
                    ListaColonne_internal.ToArray()(IndiceInternoColonna).ForzaOrdineColonna(NuovoOrdine)
                    Exit For
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Same swap as ImpostaOrdineColonnaPerNome, with the column chosen by list position instead of
    ''' name.
    ''' </summary>
    Public Sub ImpostaOrdineColonnaPerIndice(IndiceColonna As Integer, NuovoOrdine As Integer)
        Dim OrdineAttuale As Integer
        Dim IndiceInternoColonna As Integer

        OrdineAttuale = ColonnaPerIndice(IndiceColonna).OrdineColonna
        If OrdineAttuale <> NuovoOrdine Then
            'LUI CERCA IL VALORE NUOVO ORDINE E LO CAMBIA CON IL VALORE ORDINE INIZIALE
            For IndiceInternoColonna = PRIMA_COLONNA To ULTIMA_COLONNA
                If ListaColonne_internal.ToArray()(IndiceInternoColonna).OrdineColonna = NuovoOrdine Then
                    ListaColonne_internal.ToArray()(IndiceInternoColonna).ForzaOrdineColonna(OrdineAttuale)
                    Exit For
                End If
            Next
            ListaColonne_internal.ToArray()(IndiceColonna).ForzaOrdineColonna(NuovoOrdine)
        End If
    End Sub

End Class
