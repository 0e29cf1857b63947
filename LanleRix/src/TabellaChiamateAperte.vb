' Keeps the open-calls table's column set, with each column's visibility and display order, and
' saves or loads those settings under HKEY_CURRENT_USER, either as the default or as a named
' layout under Layouts. The constructor builds one ColonnaTabellaChiamate per enum value from
' PRIMA_COLONNA to ULTIMA_COLONNA, then loads the default visibility and order. The two sorted
' lists are scratch maps filled while an order is read back; the other methods then give each
' column its final order. Loading a named layout also writes it back as the default, so the next
' construction starts from the layout loaded last.
Imports Microsoft.Win32
Imports LanleRix.ModuliComuni.Strutture
Imports LanleRix.Struttura
Imports LanleRix.Strutture.Chiamate

Public Class TabellaChiamateAperte

    ''' <summary>
    ''' Holds one column per enum value, added in enum order; every method reads it back using the
    ''' enum value as the list position.
    ''' </summary>
    Private ListaColonne_internal As New List(Of ColonnaTabellaChiamate)
    ''' <summary>
    ''' Maps a saved slot number (or an appended slot for unsaved columns) to an upper-cased column
    ''' name; its Values are walked by position to give the final order.
    ''' </summary>
    Private SortedListOrdiniColonna_internal As New SortedList(Of Integer, String)
    ''' <summary>
    ''' Reverse map of the above, keyed by upper-cased name; a name that appears twice is rejected
    ''' because Add throws on a duplicate key.
    ''' </summary>
    Private SortedListNomiColonna_internal As New SortedList(Of String, Integer)

    Public Sub New()
        For i As IndiceColonnaTabellaChiamate = PRIMA_COLONNA To ULTIMA_COLONNA
            ListaColonne_internal.Add(New ColonnaTabellaChiamate(i))
        Next
        ' Columns must exist before these reads, which set values on them by position; visibility
        ' is read before order.
        LeggiChiaveMostraColonne("")
        LeggiChiaveOrdineColonne("")
    End Sub
    ''' <summary>
    ''' Together with ULTIMA_COLONNA, sets the enum range that every loop in the class covers.
    ''' </summary>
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

    ''' <summary>
    ''' Reports whether a key named after the layout exists under Layouts; the name is used as
    ''' passed, without trimming.
    ''' </summary>
    Public Function LayoutGiàPresente(NomeLayout As String) As Boolean
        Dim RitornoFunzione As Boolean = False
        Dim RegistryKey1 As RegistryKey = Nothing

        RegistryKey1 = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\" & _
                                "TabellaChiamateAperte\Layouts\" & NomeLayout, False)
        If RegistryKey1 IsNot Nothing Then
            RitornoFunzione = True
        End If
        Return RitornoFunzione
    End Function
    Public Sub ScriviChiaveMostraColonne(NomeLayout As String)
        Dim RegistryKey1 As RegistryKey = Nothing
        Dim RegistryKey2 As RegistryKey = Nothing
        Dim RegistryKey3 As RegistryKey = Nothing
        Dim RegistryKey4 As RegistryKey = Nothing

        ' Trimmed so that the key path and the empty-name test below use the same text.
        NomeLayout = Trim(NomeLayout)

        ' Software\GarbeVo is opened but never created. If it is missing, OpenSubKey returns
        ' Nothing and the next line throws.
        RegistryKey1 = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
        ' Tabelle and TabellaChiamateAperte are opened for writing and created if missing, so the
        ' first save builds the path.
        RegistryKey2 = RegistryKey1.OpenSubKey("Tabelle", True)
        If RegistryKey2 Is Nothing Then
            RegistryKey2 = RegistryKey1.CreateSubKey("Tabelle")
        End If

        RegistryKey3 = RegistryKey2.OpenSubKey("TabellaChiamateAperte", True)
        If RegistryKey3 Is Nothing Then
            RegistryKey3 = RegistryKey2.CreateSubKey("TabellaChiamateAperte")
        End If
        If RegistryKey3 IsNot Nothing Then
            ' A non-empty name writes under Layouts\<name>\MostraColonne; an empty name writes the
            ' default MostraColonne key.
            If Trim(NomeLayout) <> "" Then
                Try
                    ' DeleteSubKey throws if the key is missing or still has subkeys, and the
                    ' empty Catch swallows both cases. A layout that already holds MostraColonne
                    ' or OrdineColonne therefore stays, and CreateSubKey reopens it so its values
                    ' are overwritten in place.
                    RegistryKey3.DeleteSubKey("Layouts\" & NomeLayout)
                Catch ex As Exception
                End Try
                RegistryKey4 = RegistryKey3.CreateSubKey("Layouts\" & NomeLayout & "\MostraColonne")
            Else
                Try
                    ' The default key holds only values, so deleting and recreating it drops any
                    ' stale value names before rewriting.
                    RegistryKey3.DeleteSubKey("MostraColonne")
                Catch ex As Exception
                End Try
                RegistryKey4 = RegistryKey3.CreateSubKey("MostraColonne")
            End If

            ' Writes one value per column, named by its ChiaveRegistroMostra, holding its
            ' SwMostraColonna flag.
            For i As IndiceColonnaTabellaChiamate = PRIMA_COLONNA To ULTIMA_COLONNA
                RegistryKey4.SetValue(ListaColonne_internal.ToArray()(i).
                                      ChiaveRegistroMostra, ListaColonne_internal.ToArray()(i).SwMostraColonna)
            Next

            RegistryKey4.Close()
            RegistryKey3.Close()
            RegistryKey2.Close()
            RegistryKey1.Close()
        End If
    End Sub
    ''' <summary>
    ''' Saves each column's name under a value named after its current order, so reading slots back
    ''' in number order rebuilds the order.
    ''' </summary>
    Friend Sub ScriviChiaveOrdineColonne(NomeLayout As String)
        Dim RegistryKey1 As RegistryKey = Nothing
        Dim RegistryKey2 As RegistryKey = Nothing
        Dim RegistryKey3 As RegistryKey = Nothing
        Dim RegistryKey4 As RegistryKey = Nothing
        Dim NomeChiaveOrdine As String = ""

        ' Clears the scratch maps so a later read does not start from entries left over from an
        ' earlier one.
        SortedListNomiColonna_internal.Clear()
        SortedListOrdiniColonna_internal.Clear()
        NomeLayout = Trim(NomeLayout)

        RegistryKey1 = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
        RegistryKey2 = RegistryKey1.OpenSubKey("Tabelle", True)
        If RegistryKey2 Is Nothing Then
            RegistryKey2 = RegistryKey1.CreateSubKey("Tabelle")
        End If

        RegistryKey3 = RegistryKey2.OpenSubKey("TabellaChiamateAperte", True)
        If RegistryKey3 Is Nothing Then
            RegistryKey3 = RegistryKey2.CreateSubKey("TabellaChiamateAperte")
        End If
        If RegistryKey3 IsNot Nothing Then
            If Trim(NomeLayout) <> "" Then
                Try
                    RegistryKey3.DeleteSubKey("Layouts\" & NomeLayout)
                Catch ex As Exception
                End Try
                RegistryKey4 = RegistryKey3.CreateSubKey("Layouts\" & NomeLayout & "\OrdineColonne")
            Else
                Try
                    RegistryKey3.DeleteSubKey("OrdineColonne")
                Catch ex As Exception
                End Try
                RegistryKey4 = RegistryKey3.CreateSubKey("OrdineColonne")
            End If

            For i As IndiceColonnaTabellaChiamate = PRIMA_COLONNA To ULTIMA_COLONNA
                Try
                    ' The order is padded and cut to two digits: order 7 gives "007", then "07",
                    ' then "Colonna07". Two columns with the same order write the same value name,
                    ' and the later one overwrites it.
                    NomeChiaveOrdine = "Colonna" & Right("00" & ListaColonne_internal.ToArray()(i).OrdineColonna, 2)
                    RegistryKey4.SetValue(NomeChiaveOrdine, ListaColonne_internal.ToArray()(i).NomeColonna)
                Catch ex As Exception
                End Try
            Next

            RegistryKey4.Close()
            RegistryKey3.Close()
            RegistryKey2.Close()
            RegistryKey1.Close()
        End If
    End Sub
    ''' <summary>
    ''' Sets each column's visibility from the default key or from a named layout; if the key is
    ''' missing, it applies a built-in visible set and saves that as the default.
    ''' </summary>
    Sub LeggiChiaveMostraColonne(NomeLayout As String)
        Dim RegistryKey1 As RegistryKey = Nothing
        Dim RegistryKey2 As RegistryKey = Nothing
        Dim RegistryKey3 As RegistryKey = Nothing
        Dim RegistryKey4 As RegistryKey = Nothing
        Dim bMostraColonna As Boolean

        RegistryKey1 = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
        RegistryKey2 = RegistryKey1.OpenSubKey("Tabelle", True)
        If RegistryKey2 Is Nothing Then
            RegistryKey2 = RegistryKey1.CreateSubKey("Tabelle")
        End If

        RegistryKey3 = RegistryKey2.OpenSubKey("TabellaChiamateAperte", True)
        If RegistryKey3 Is Nothing Then
            RegistryKey3 = RegistryKey2.CreateSubKey("TabellaChiamateAperte")
        End If

        NomeLayout = Trim(NomeLayout)
        If NomeLayout = "" Then
            RegistryKey4 = RegistryKey3.OpenSubKey("MostraColonne", False)
        Else
            RegistryKey4 = RegistryKey3.OpenSubKey("Layouts\" & NomeLayout & "\MostraColonne", False)
        End If
        ' No saved key yet: only the enum values listed below become visible, and the rest keep
        ' whatever SwMostraColonna they already had.
        If RegistryKey4 Is Nothing Then
            For i As IndiceColonnaTabellaChiamate = PRIMA_COLONNA To ULTIMA_COLONNA
                If i = 1 _
                    Or i = 2 _
                    Or i = 3 _
                    Or i = 4 _
                    Or i = 40 _
                    Or i = 12 _
                    Or i = 49 _
                    Or i = 8 Then
                    ListaColonne_internal.ToArray()(i).SwMostraColonna = True
                End If
            Next
            ' Saving the defaults straight away means the next load finds the key and takes the
            ' other branch.
            ScriviChiaveMostraColonne("")
        Else
            For i As IndiceColonnaTabellaChiamate = PRIMA_COLONNA To ULTIMA_COLONNA
                ' GetValue returns Nothing for a missing value name, which converts to False, so a
                ' column added after the last save starts hidden.
                bMostraColonna = RegistryKey4.GetValue(ListaColonne_internal.ToArray()(i).
                                                       ChiaveRegistroMostra)
                ListaColonne_internal.ToArray()(i).SwMostraColonna = bMostraColonna
            Next
            RegistryKey4.Close()
            RegistryKey3.Close()
            RegistryKey2.Close()
            RegistryKey1.Close()
        End If
        ' After a named layout is applied, it is saved as the default, so a new instance reopens
        ' with it.
        If NomeLayout <> "" Then
            ScriviChiaveMostraColonne("")
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the display order from saved ColonnaNN slots. Known names go into the maps at their
    ''' slot number, columns not found go after the highest slot, and the positions in the sorted
    ''' list then become orders 0, 1, 2 and so on, which closes any gaps.
    ''' </summary>
    Sub LeggiChiaveOrdineColonne(NomeLayout As String)
        Dim RegistryKey1 As RegistryKey
        Dim RegistryKey2 As RegistryKey
        Dim RegistryKey3 As RegistryKey
        Dim RegistryKey4 As RegistryKey
        Dim NomeChiaveOrdine As String
        Dim NomeColonna As String
        Dim SwErrore As Boolean = False

        SortedListNomiColonna_internal.Clear()
        SortedListOrdiniColonna_internal.Clear()

        RegistryKey1 = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
        RegistryKey2 = RegistryKey1.OpenSubKey("Tabelle", True)
        RegistryKey3 = RegistryKey2.OpenSubKey("TabellaChiamateAperte", True)
        NomeLayout = Trim(NomeLayout)
        If NomeLayout = "" Then
            RegistryKey4 = RegistryKey3.OpenSubKey("OrdineColonne", False)
        Else
            RegistryKey4 = RegistryKey3.OpenSubKey("Layouts\" & NomeLayout & "\OrdineColonne", False)
        End If
        ' No saved order: each column takes its own enum value as its order, that order is saved
        ' as the default, and the method stops here.
        If RegistryKey4 Is Nothing Then
            For i As IndiceColonnaTabellaChiamate = PRIMA_COLONNA To ULTIMA_COLONNA
                ListaColonne_internal.ToArray()(i).ForzaOrdineColonna(i)
            Next
            ScriviChiaveOrdineColonne("")
            Exit Sub
        End If

        ' Resets every processed flag so that only columns found in this read count as placed.
        For i As IndiceColonnaTabellaChiamate = PRIMA_COLONNA To ULTIMA_COLONNA
            ColonnaPerIndice(i).SpuntaSwColonnaProcessata(False)
        Next

        For i As IndiceColonnaTabellaChiamate = PRIMA_COLONNA To ULTIMA_COLONNA
            ' Slot numbers are read in enum order from the same two-digit names that
            ' ScriviChiaveOrdineColonne writes.
            NomeChiaveOrdine = "Colonna" & Right("00" & i, 2)
            ' A missing slot gives Nothing, which Trim turns into an empty string, so the empty
            ' branch skips it.
            NomeColonna = UCase(Trim(RegistryKey4.GetValue(NomeChiaveOrdine)))
            If NomeColonna = "" Then
            Else
                ' If a name appears in two slots, the second Add to the name map throws and only
                ' the first slot keeps that column.
                SwErrore = False
                If NomeColonnaValido(NomeColonna) = True Then
                    Try
                        'inserisce chiavi per nome con indice di colonna quale Valore .
                        SortedListNomiColonna_internal.Add(NomeColonna, i)
                    Catch ex1 As Exception
                        SwErrore = True
                    End Try
                    If SwErrore = False Then
                        Try
                            'inserisce chiavi per indice di colonna con Nome colonna quale Valore.
                            SortedListOrdiniColonna_internal.Add(i, NomeColonna)
                        Catch ex2 As Exception
                            SwErrore = True
                        End Try
                        If SwErrore = False Then
                            If ColonnaPerNome(NomeColonna) IsNot Nothing Then
                                ColonnaPerNome(NomeColonna).SpuntaSwColonnaProcessata(True)
                            End If
                        End If
                    End If
                End If
            End If
        Next

        'imposta l'ordine di tutte le altre colonne non assegnate, facendo si che vengano inserite in
        'coda, nell'ordine in cui compaiono nell'array.
        For i As IndiceColonnaTabellaChiamate = PRIMA_COLONNA To ULTIMA_COLONNA
            ' Each unplaced column takes the highest key plus one. With slots 0 and 2 saved, the
            ' next goes to 3, then 4.
            If ColonnaPerIndice(i).SwColonnaProcessata = False Then
                SortedListOrdiniColonna_internal.Add(ValoreChiaveOrdiniMassimo() + 1, _
                    UCase(ColonnaPerIndice(i).NomeColonna))
                ColonnaPerIndice(i).SpuntaSwColonnaProcessata(True)
            End If
        Next

        ' Example: keys {0:"B", 2:"A", 3:"C"} give B order 0, A order 1 and C order 2, because
        ' Values is read by sorted position and not by key.
        For i As IndiceColonnaTabellaChiamate = PRIMA_COLONNA To ULTIMA_COLONNA
            Try
                ImpostaOrdineInizialeColonnaPerNome(SortedListOrdiniColonna_internal.Values(i), i)
            Catch ex As Exception
                ' If the sorted list has fewer entries than there are columns, Values(i) throws,
                ' and the column at that position falls back to order i.
                ImpostaOrdineInizialeColonnaPerIndice(i, i)
            End Try
        Next

        ' Same default write-back as for visibility, so the loaded layout's order is kept as the
        ' default.
        If NomeLayout <> "" Then
            ScriviChiaveOrdineColonne("")
        End If
    End Sub
    ''' <summary>
    ''' Starts from 0, so an empty map returns 0 and the first appended column gets key 1; negative
    ''' keys never raise the result.
    ''' </summary>
    Function ValoreChiaveOrdiniMassimo() As Integer
        Dim RitornoFunzione As Integer = 0

        For i As Integer = 0 To (SortedListOrdiniColonna_internal.Count - 1)
            If SortedListOrdiniColonna_internal.Keys(i) > RitornoFunzione Then
                RitornoFunzione = SortedListOrdiniColonna_internal.Keys(i)
            End If
        Next
        Return RitornoFunzione
    End Function
    ''' <summary>
    ''' Case-insensitive check that a saved name matches one of the columns, so unknown names from
    ''' the registry are ignored.
    ''' </summary>
    Function NomeColonnaValido(NomeChiave As String) As Boolean
        Dim RitornoFunzione As Boolean = False

        For i As Integer = PRIMA_COLONNA To ULTIMA_COLONNA
            If UCase(ListaColonne_internal.Item(i).NomeColonna) = UCase(NomeChiave) Then
                RitornoFunzione = True
                Exit For
            End If
        Next
        Return RitornoFunzione
    End Function
    ''' <summary>
    ''' Default property: the table can be indexed directly by enum value to reach a column.
    ''' </summary>
    Default Public ReadOnly Property ColonnaPerIndice(IndiceColonna As IndiceColonnaTabellaChiamate) As ColonnaTabellaChiamate
        Get
            Return ListaColonne_internal.ToArray()(CInt(IndiceColonna))
        End Get
    End Property
    ''' <summary>
    ''' Returns the first column whose name matches regardless of case, or Nothing if none does.
    ''' </summary>
    Public ReadOnly Property ColonnaPerNome(NomeColonna As String) As ColonnaTabellaChiamate
        Get
            Dim RitornoFunzione As ColonnaTabellaChiamate = Nothing

            For i As IndiceColonnaTabellaChiamate = PRIMA_COLONNA To ULTIMA_COLONNA
                If UCase(ListaColonne_internal.ToArray()(i).NomeColonna) = UCase(NomeColonna) Then
                    RitornoFunzione = ListaColonne_internal.ToArray()(i)
                    Exit For
                End If
            Next
            Return RitornoFunzione
        End Get
    End Property
    ''' <summary>
    ''' Returns the first column holding the given order, or Nothing if no column has it.
    ''' </summary>
    Public ReadOnly Property ColonnaPerOrdine(OrdineColonna As Integer) As ColonnaTabellaChiamate
        Get
            Dim RitornoFunzione As ColonnaTabellaChiamate = Nothing

            For i As IndiceColonnaTabellaChiamate = PRIMA_COLONNA To ULTIMA_COLONNA
                If ListaColonne_internal.ToArray()(i).OrdineColonna = OrdineColonna Then
                    RitornoFunzione = ListaColonne_internal.ToArray()(i)
                    Exit For
                End If
            Next
            Return RitornoFunzione
        End Get
    End Property
    ''' <summary>
    ''' Sets the order directly without moving any other column, so duplicate orders are possible;
    ''' the load uses it when every column gets a new order in the same pass.
    ''' </summary>
    Public Sub ImpostaOrdineInizialeColonnaPerNome(NomeColonna As String, Ordine As Integer)
        For i As IndiceColonnaTabellaChiamate = PRIMA_COLONNA To ULTIMA_COLONNA
            If UCase(ListaColonne_internal.ToArray()(i).NomeColonna) = UCase(NomeColonna) Then
                ListaColonne_internal.ToArray()(i).ForzaOrdineColonna(Ordine)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same as above, by list position.
    ''' </summary>
    Public Sub ImpostaOrdineInizialeColonnaPerIndice(IndiceColonna As Integer, Ordine As Integer)
        ListaColonne_internal.ToArray()(IndiceColonna).ForzaOrdineColonna(Ordine)
    End Sub
    ''' <summary>
    ''' Swaps orders: if A has order 2 and B has order 5, moving A to 5 gives B order 2. The name
    ''' must match a column, since the current order is read from ColonnaPerNome.
    ''' </summary>
    Public Sub ImpostaOrdineColonnaPerNome(NomeColonna As String, NuovoOrdine As Integer)
        Dim OrdineAttualeColonna As Integer = ColonnaPerNome(NomeColonna).OrdineColonna
        If OrdineAttualeColonna <> NuovoOrdine Then
            ' The holder of NuovoOrdine must be found before the named column changes; otherwise
            ' the search would find the named column itself.
            For i As IndiceColonnaTabellaChiamate = PRIMA_COLONNA To ULTIMA_COLONNA
                If ListaColonne_internal.ToArray()(i).OrdineColonna = NuovoOrdine Then
                    ListaColonne_internal.ToArray()(i).ForzaOrdineColonna(OrdineAttualeColonna)
                    Exit For
                End If
            Next
            For i As IndiceColonnaTabellaChiamate = PRIMA_COLONNA To ULTIMA_COLONNA
                If UCase(ListaColonne_internal.ToArray()(i).NomeColonna) = UCase(NomeColonna) Then
                    ListaColonne_internal.ToArray()(i).ForzaOrdineColonna(NuovoOrdine)
                    Exit For
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Same swap as ImpostaOrdineColonnaPerNome, but picks the column by list position.
    ''' </summary>
    Public Sub ImpostaOrdineColonnaPerIndice(IndiceColonna As Integer, NuovoOrdine As Integer)
        Dim OrdineAttualeColonna As Integer = ColonnaPerIndice(IndiceColonna).OrdineColonna

        If OrdineAttualeColonna <> NuovoOrdine Then
            For i As IndiceColonnaTabellaChiamate = PRIMA_COLONNA To ULTIMA_COLONNA
                If ListaColonne_internal.ToArray()(i).OrdineColonna = NuovoOrdine Then
                    ListaColonne_internal.ToArray()(i).ForzaOrdineColonna(OrdineAttualeColonna)
                    Exit For
                End If
            Next
            ' If no column held NuovoOrdine, only this column changes, and the old order is left
            ' unused.
            ListaColonne_internal.ToArray()(IndiceColonna).ForzaOrdineColonna(NuovoOrdine)
        End If
    End Sub
End Class
