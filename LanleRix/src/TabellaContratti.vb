' Keeps the full set of contract grid columns and persists each column's visibility and display
' order in the current user's registry, in MostraColonne and OrdineColonne subkeys. The
' constructor creates one column per index, then loads the current layout: visibility first, order
' second. Reading a named layout that exists applies it to the columns and then writes it back as
' the current layout, so it is also what the next construction loads. The ImpostaOrdineColonnaPer*
' methods swap positions so that orders stay unique. Their changes reach the registry only when
' ScriviChiaveOrdineColonne runs.
Imports Microsoft.Win32

''' <summary>
''' Holds one ColonnaTabellaContratti per index from PRIMA_COLONNA to ULTIMA_COLONNA and keeps their
''' visibility and order under HKCU\Software\GarbeVo\Tabelle\TabellaContratti. An empty layout name
''' means the current layout; any other name means Layouts\&lt;name&gt;.
''' </summary>
Public Class TabellaContratti
    ''' <summary>
    ''' Columns are added in index order, so a column's list position equals its
    ''' IndiceColonnaTabellaContratti value when the enumeration starts at 0 without gaps; every
    ''' ToArray()(i) lookup below relies on that. ToArray copies the list, but the elements are
    ''' class references, so calls on them change the live columns.
    ''' </summary>
    Private ListaColonne_internal As New List(Of ColonnaTabellaContratti)
    ''' <summary>
    ''' Display order to uppercase column name, rebuilt by LeggiChiaveOrdineColonne. Its Values
    ''' collection, indexed by position, lists the names sorted by order.
    ''' </summary>
    Private SortedListOrdiniColonna_internal As New SortedList(Of Integer, String)
    ''' <summary>
    ''' Uppercase column name to order. Used while reading to reject a name that appears twice in
    ''' the order key.
    ''' </summary>
    Private SortedListNomiColonna_internal As New SortedList(Of String, Integer)

    ''' <summary>
    ''' The columns must exist before the reads, since both reads index into ListaColonne_internal.
    ''' </summary>
    Sub New()
        For ScorriIndiceColonna As IndiceColonnaTabellaContratti = PRIMA_COLONNA To ULTIMA_COLONNA
            ListaColonne_internal.Add(New ColonnaTabellaContratti(ScorriIndiceColonna))
        Next

        LeggiChiaveMostraColonne("")
        LeggiChiaveOrdineColonne("")

    End Sub
    Public ReadOnly Property PRIMA_COLONNA As IndiceColonnaTabellaContratti
        Get
            Return IndiceColonnaTabellaContratti.DESCRIZIONE_ORGANIZZAZIONE
        End Get
    End Property
    Public ReadOnly Property ULTIMA_COLONNA As IndiceColonnaTabellaContratti
        Get
            Return IndiceColonnaTabellaContratti.DATA_CREAZIONE
        End Get
    End Property
    Function LayoutGiàPresente(ByVal NomeLayout As String) As Boolean
        LayoutGiàPresente = False
        If (Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaContratti\Layouts\" & NomeLayout, False) IsNot Nothing) Then LayoutGiàPresente = True
    End Function
    Sub ScriviChiaveMostraColonne(ByVal NomeLayout As String)

        ' Trimming makes " Foo " and "Foo" the same layout; a name made only of spaces becomes the
        ' current layout.
        NomeLayout = Trim(NomeLayout)
        ' Software\GarbeVo must already exist; only Tabelle and TabellaContratti are created
        ' below it.
        Dim Chiave As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
        Dim ChiaveTabelle As RegistryKey = Chiave.OpenSubKey("Tabelle", True)
        If (ChiaveTabelle Is Nothing) Then ChiaveTabelle = Chiave.CreateSubKey("Tabelle")
        Dim ChiaveTabella As RegistryKey = ChiaveTabelle.OpenSubKey("TabellaContratti", True)
        If (ChiaveTabella Is Nothing) Then ChiaveTabella = ChiaveTabelle.CreateSubKey("TabellaContratti")

        If (ChiaveTabella IsNot Nothing) Then
            Dim chiaveMostraColonne As RegistryKey
            If (NomeLayout.Trim <> "") Then
                Try
                    ' Deleting before recreating leaves the subkey with only the values written
                    ' now. Any error from the delete, such as the key not existing on the first
                    ' save, is ignored, and CreateSubKey then opens or creates the whole path.
                    ChiaveTabella.DeleteSubKey("Layouts\" & NomeLayout)
                Catch ex As Exception

                End Try
                chiaveMostraColonne = ChiaveTabella.CreateSubKey("Layouts\" & NomeLayout & "\MostraColonne")
            Else
                Try
                    ChiaveTabella.DeleteSubKey("MostraColonne")
                Catch ex As Exception

                End Try
                chiaveMostraColonne = ChiaveTabella.CreateSubKey("MostraColonne")
            End If
            For ScorriIndiceColonna As Integer = PRIMA_COLONNA To ULTIMA_COLONNA
                ' One value per column, e.g. value name "MostraDataCreazione" holding that
                ' column's visibility flag. SetValue stores the Boolean as text, which CBool reads
                ' back in LeggiChiaveMostraColonne.
                chiaveMostraColonne.SetValue(ListaColonne_internal.ToArray()(ScorriIndiceColonna).ChiaveRegistroMostra, ListaColonne_internal.ToArray()(ScorriIndiceColonna).SwMostraColonna)
            Next
            chiaveMostraColonne.Close()
            ChiaveTabella.Close()
            ChiaveTabelle.Close()
            Chiave.Close()
        End If

    End Sub 'Scrive la chiave delle colonne da nascondere o mostrare
    Friend Sub ScriviChiaveOrdineColonne(ByVal NomeLayout As String)

        ' The lists describe only the last read; LeggiChiaveOrdineColonne rebuilds them from
        ' scratch.
        SortedListNomiColonna_internal.Clear() 'Pulisce la variabile
        SortedListOrdiniColonna_internal.Clear() 'Pulisce la variabile di ordine

        NomeLayout = Trim(NomeLayout)
        Dim Chiave As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
        Dim ChiaveTabelle As RegistryKey = Chiave.OpenSubKey("Tabelle", True)
        If (ChiaveTabelle Is Nothing) Then ChiaveTabelle = Chiave.CreateSubKey("Tabelle")
        Dim ChiaveTabella As RegistryKey = ChiaveTabelle.OpenSubKey("TabellaContratti", True)
        If (ChiaveTabella Is Nothing) Then ChiaveTabella = ChiaveTabelle.CreateSubKey("TabellaContratti")

        If (ChiaveTabella IsNot Nothing) Then
            Dim chiaveOrdineColonne As RegistryKey
            Dim NomeChiave As String
            If (NomeLayout.Trim <> "") Then
                Try
                    ChiaveTabella.DeleteSubKey("Layouts\" & NomeLayout)
                Catch ex As Exception

                End Try
                chiaveOrdineColonne = ChiaveTabella.CreateSubKey("Layouts\" & NomeLayout & "\OrdineColonne")
            Else
                Try
                    ChiaveTabella.DeleteSubKey("OrdineColonne")
                Catch ex As Exception

                End Try
                chiaveOrdineColonne = ChiaveTabella.CreateSubKey("OrdineColonne")
            End If
            For scorriIndiceColonna As Integer = PRIMA_COLONNA To ULTIMA_COLONNA
                Try
                    ' The value name is "Colonna" plus the last two characters of "00" & order:
                    ' order 7 gives "007", then "Colonna07"; order 12 gives "Colonna12". A column
                    ' still at -1 gives "Colonna-1".
                    NomeChiave = "Colonna" & Microsoft.VisualBasic.Right("00" & ListaColonne_internal.ToArray()(scorriIndiceColonna).OrdineColonna, 2)
                    ' Two columns with the same order share one value name, so the later index
                    ' overwrites the earlier. The name is stored in its original case and
                    ' uppercased again on reading.
                    chiaveOrdineColonne.SetValue(NomeChiave, ListaColonne_internal.ToArray()(scorriIndiceColonna).NomeColonna)
                Catch ex As Exception

                End Try
            Next
            chiaveOrdineColonne.Close()
            ChiaveTabella.Close()
            ChiaveTabelle.Close()
            Chiave.Close()
        End If

    End Sub 'Scrive la chiave di ordinamento delle colonne
    Sub LeggiChiaveMostraColonne(ByVal NomeLayout As String)

        Dim Chiave As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
        Dim ChiaveTabelle As RegistryKey = Chiave.OpenSubKey("Tabelle", True)
        If (ChiaveTabelle Is Nothing) Then ChiaveTabelle = Chiave.CreateSubKey("Tabelle")
        Dim ChiaveTabella As RegistryKey = ChiaveTabelle.OpenSubKey("TabellaContratti", True)
        If (ChiaveTabella Is Nothing) Then ChiaveTabella = ChiaveTabelle.CreateSubKey("TabellaContratti")
        NomeLayout = Trim(NomeLayout)
        Dim ChiaveMostraColonne As RegistryKey
        If (NomeLayout = "") Then
            ChiaveMostraColonne = ChiaveTabella.OpenSubKey("MostraColonne", False)
        Else
            ChiaveMostraColonne = ChiaveTabella.OpenSubKey("Layouts\" & NomeLayout & "\MostraColonne", False)
        End If

        ' No stored visibility for the requested layout, so defaults are applied instead of
        ' reading values.
        If (ChiaveMostraColonne Is Nothing) Then

            For ScorriIndiceColonna As Integer = PRIMA_COLONNA To ULTIMA_COLONNA

                ' Only these three positions are switched on; every other column keeps the flag it
                ' already has, which is False right after construction.
                If (ScorriIndiceColonna = 1 Or ScorriIndiceColonna = 2 Or ScorriIndiceColonna = 5) Then
                    ListaColonne_internal.ToArray()(ScorriIndiceColonna).SwMostraColonna = True
                End If

            Next

            ' The defaults are saved as the current layout, even when a named layout was
            ' requested.
            ScriviChiaveMostraColonne("")

        Else

            Dim SwMostraColonna As Boolean
            For ScorriIndiceColonna As Integer = PRIMA_COLONNA To ULTIMA_COLONNA
                ' A missing value makes GetValue return Nothing, and CBool(Nothing) is False, so a
                ' column with no stored flag comes back hidden.
                SwMostraColonna = CBool(ChiaveMostraColonne.GetValue(ListaColonne_internal.ToArray()(ScorriIndiceColonna).ChiaveRegistroMostra))
                ListaColonne_internal.ToArray()(ScorriIndiceColonna).SwMostraColonna = SwMostraColonna
            Next
            ChiaveMostraColonne.Close()
            ChiaveTabella.Close()
            ChiaveTabelle.Close()
            Chiave.Close()

        End If

        ' Copies the layout just applied into the current-layout key, so it becomes the one the
        ' constructor loads next time.
        If (NomeLayout <> "") Then ScriviChiaveMostraColonne("")

    End Sub
    Sub LeggiChiaveOrdineColonne(ByVal NomeLayout As String)

        Dim Chiave As RegistryKey
        Dim ChiaveTabella As RegistryKey
        Dim ChiaveOrdinamento As RegistryKey
        Dim NomeValore As String
        Dim Valore As String
        Dim SwErrore As Boolean = False

        SortedListNomiColonna_internal.Clear()
        SortedListOrdiniColonna_internal.Clear()

        Chiave = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
        ChiaveTabella = Chiave.OpenSubKey("Tabelle", True).OpenSubKey("TabellaContratti", True)
        If (ChiaveTabella Is Nothing) Then ChiaveTabella = Chiave.CreateSubKey("TabellaContratti")
        NomeLayout = Trim(NomeLayout)
        If (NomeLayout = "") Then
            ChiaveOrdinamento = ChiaveTabella.OpenSubKey("OrdineColonne", False)
        Else
            ChiaveOrdinamento = ChiaveTabella.OpenSubKey("Layouts\" & NomeLayout & "\OrdineColonne", False)
        End If

        ' With no order key, each column gets an order equal to its index. That order is saved
        ' under the same layout name that was requested, and the method returns before the copy to
        ' the current layout at the end.
        If (ChiaveOrdinamento Is Nothing) Then 'Se non c'è la sottochiave di ordine

            For ScorriIndiceColonna As Integer = PRIMA_COLONNA To ULTIMA_COLONNA
                ListaColonne_internal.ToArray()(ScorriIndiceColonna).ForzaOrdineColonna(ScorriIndiceColonna) 'Forza un ordine iniziale
            Next

            ScriviChiaveOrdineColonne(NomeLayout) 'Scrive il registro

            Exit Sub
        End If

        For ScorriIndice As Integer = PRIMA_COLONNA To ULTIMA_COLONNA
            ' Every flag must start False, so that the append step below can find the columns the
            ' key does not mention.
            ColonnaPerIndice(ScorriIndice).SpuntaSwColonnaProcessata(False) 'Inizializza i flag di colonna trattata
        Next

        '------------PROCEDURA DI LETTURA CHIAVI------------
        For ScorriOrdine As Integer = PRIMA_COLONNA To ULTIMA_COLONNA 'Ordina in modo crescente le chiavi del registro 
            ' Reads Colonna00, Colonna01, … in ascending order. Values are trimmed and uppercased,
            ' so every name comparison below ignores case; a missing value becomes an empty string
            ' and is skipped.
            NomeValore = "Colonna" & Microsoft.VisualBasic.Right("00" & ScorriOrdine, 2)
            Valore = UCase(Trim(CStr(ChiaveOrdinamento.GetValue(NomeValore))))

            If (Valore <> "") Then

                SwErrore = False

                ' Names that match no column are ignored, so stale entries in the key do nothing.
                If (NomeColonnaValido(Valore)) Then 'Se il nome colonna è valido...

                    Try
                        ' A second occurrence of a name throws here and is skipped, so the lowest
                        ' order found for a name is the one kept.
                        SortedListNomiColonna_internal.Add(Valore, ScorriOrdine) 'Mette il nome e l'ordine di visualizzazione nella sintaglie temporanee della chiave
                    Catch ex As Exception
                        SwErrore = True
                    End Try
                    If (SwErrore = False) Then
                        Try
                            SortedListOrdiniColonna_internal.Add(ScorriOrdine, Valore) 'Mette il nome e l'ordine di visualizzazione nella sintaglie temporanee delle chiavi
                        Catch ex As Exception
                            SwErrore = True
                        End Try
                        If (SwErrore = False) Then
                            If (ColonnaPerNome(Valore) IsNot Nothing) Then ColonnaPerNome(Valore).SpuntaSwColonnaProcessata(True)
                        End If
                    End If
                End If

            End If

        Next

        For ScorriIndice As Integer = PRIMA_COLONNA To ULTIMA_COLONNA 'Mette in coda le colonne non processate
            If (ColonnaPerIndice(ScorriIndice).SwColonnaProcessata = False) Then
                ' Columns the key did not place go after the highest key, in index order. With
                ' keys 0 and 3 stored, the next two unplaced columns get keys 4 and 5; on an empty
                ' list the first gets 1, since ValoreChiaveOrdiniMassimo returns 0.
                SortedListOrdiniColonna_internal.Add(ValoreChiaveOrdiniMassimo() + 1, UCase(ColonnaPerIndice(ScorriIndice).NomeColonna))
                ColonnaPerIndice(ScorriIndice).SpuntaSwColonnaProcessata(True)
            End If
        Next

        '------------PROCEDURA DI ORDINAMENTO COLONNE------------
        For ScorriOrdine As Integer = PRIMA_COLONNA To ULTIMA_COLONNA
            Try
                ' Values is indexed by position, not by key, so gaps close up. With only
                ' Colonna00=DATACREAZIONE and Colonna03=NOTECONTRATTO stored, those columns get
                ' orders 0 and 1, and the appended columns follow as 2, 3, and so on.
                ImpostaOrdineInizialeColonnaPerNome(SortedListOrdiniColonna_internal.Values(ScorriOrdine), ScorriOrdine) 'Ordina in modo crescente le colonne per nome standard
            Catch TuttoNonOrdinato As Exception
                ' When no name exists at that position, the column whose index equals the position
                ' gets that position as its order.
                ImpostaOrdineInizialeColonnaPerIndice(ScorriOrdine, ScorriOrdine) 'Per sicurezza anche il caso in cui le chiavi non rispetchino una logica sequenza logica
            End Try
        Next

        ' Copies the loaded order into the current-layout key, matching what
        ' LeggiChiaveMostraColonne does for visibility.
        If (NomeLayout <> "") Then ScriviChiaveOrdineColonne("")

    End Sub 'Legge le chiavi dai registri di sistema
    ''' <summary>
    ''' Returns the largest key in the order list, or 0 when the list is empty or no key is above 0.
    ''' </summary>
    Function ValoreChiaveOrdiniMassimo() As Integer

        ValoreChiaveOrdiniMassimo = 0
        For ScorriOrdine As Integer = 0 To SortedListOrdiniColonna_internal.Count - 1
            If (SortedListOrdiniColonna_internal.Keys.Item(ScorriOrdine) > ValoreChiaveOrdiniMassimo) Then ValoreChiaveOrdiniMassimo = SortedListOrdiniColonna_internal.Keys.Item(ScorriOrdine)
        Next

    End Function
    ''' <summary>
    ''' True when the name matches a column's NomeColonna, ignoring case.
    ''' </summary>
    Function NomeColonnaValido(ByVal NomeChiave As String) As Boolean

        NomeColonnaValido = False

        For ScorriIndice As Integer = PRIMA_COLONNA To ULTIMA_COLONNA
            If (UCase(ListaColonne_internal(ScorriIndice).NomeColonna) = UCase(NomeChiave)) Then
                NomeColonnaValido = True
                Exit For
            End If
        Next

    End Function
    ''' <summary>
    ''' Default property, so a TabellaContratti instance can be indexed directly by column index.
    ''' </summary>
    Default Public ReadOnly Property ColonnaPerIndice(ByVal IndiceColonna As IndiceColonnaTabellaContratti) As ColonnaTabellaContratti
        Get
            Return ListaColonne_internal.ToArray()(IndiceColonna)
        End Get
    End Property

    ''' <summary>
    ''' Case-insensitive search that returns the first matching column, or Nothing when no name
    ''' matches.
    ''' </summary>
    Public ReadOnly Property ColonnaPerNome(ByVal NomeColonna As String) As ColonnaTabellaContratti
        Get
            ColonnaPerNome = Nothing
            For ScorriIndice As Integer = PRIMA_COLONNA To ULTIMA_COLONNA
                If (UCase(ListaColonne_internal.ToArray()(ScorriIndice).NomeColonna) = UCase(NomeColonna)) Then
                    ColonnaPerNome = ListaColonne_internal.ToArray()(ScorriIndice)
                    Exit For
                End If
            Next
        End Get
    End Property
    ''' <summary>
    ''' Returns the first column holding that order, or Nothing when no column does.
    ''' </summary>
    Public ReadOnly Property ColonnaPerOrdine(ByVal OrdineColonna As Integer) As ColonnaTabellaContratti
        Get
            ColonnaPerOrdine = Nothing
            For ScorriIndice As Integer = PRIMA_COLONNA To ULTIMA_COLONNA
                If (ListaColonne_internal.ToArray()(ScorriIndice).OrdineColonna = OrdineColonna) Then
                    ColonnaPerOrdine = ListaColonne_internal.ToArray()(ScorriIndice)
                    Exit For
                End If
            Next
        End Get
    End Property
    ''' <summary>
    ''' Sets the order without swapping, so it is meant only while every position is being
    ''' reassigned, as in LeggiChiaveOrdineColonne. An unknown name changes nothing.
    ''' </summary>
    Sub ImpostaOrdineInizialeColonnaPerNome(ByVal NomeColonna As String, ByVal Ordine As Integer)
        'Forza l'ordine iniziale della colonna identificata dal nome

        For ScorriIndice As Integer = PRIMA_COLONNA To ULTIMA_COLONNA
            If (UCase(ListaColonne_internal.ToArray()(ScorriIndice).NomeColonna) = UCase(NomeColonna)) Then
                ListaColonne_internal.ToArray()(ScorriIndice).ForzaOrdineColonna(Ordine)
                Exit Sub
            End If
        Next

    End Sub 'Forza l'ordine iniziale della colonna identificata dal nome
    Sub ImpostaOrdineInizialeColonnaPerIndice(ByVal IndiceColonna As Integer, ByVal Ordine As Integer)
        'Forza l'ordine iniziale della colonna identificata dall'indice

        ListaColonne_internal.ToArray()(IndiceColonna).ForzaOrdineColonna(Ordine)

    End Sub 'Forza l'ordine iniziale della colonna identificata dall'indice
    ''' <summary>
    ''' Swaps positions. If "NoteContratto" has order 2 and is moved to 5, the column that had 5
    ''' gets 2 and "NoteContratto" gets 5. If no column holds 5, only the moved column changes.
    ''' </summary>
    Sub ImpostaOrdineColonnaPerNome(ByVal NomeColonna As String, ByVal NuovoOrdine As Integer)

        ' The name must match a column; ColonnaPerNome otherwise returns Nothing and this line
        ' throws.
        Dim VecchioOrdine As Integer = ColonnaPerNome(NomeColonna).OrdineColonna
        Dim ScorriIndice As Integer
        If (VecchioOrdine <> NuovoOrdine) Then 'Se bisogna fare uno scambio

            For ScorriIndice = PRIMA_COLONNA To ULTIMA_COLONNA
                If (ListaColonne_internal.ToArray()(ScorriIndice).OrdineColonna = NuovoOrdine) Then
                    ListaColonne_internal.ToArray()(ScorriIndice).ForzaOrdineColonna(VecchioOrdine)
                    Exit For
                End If
            Next

            For ScorriIndice = PRIMA_COLONNA To ULTIMA_COLONNA
                If (UCase(ListaColonne_internal.ToArray()(ScorriIndice).NomeColonna) = UCase(NomeColonna)) Then
                    ListaColonne_internal.ToArray()(ScorriIndice).ForzaOrdineColonna(NuovoOrdine)
                    Exit For
                End If
            Next

        End If 'Se bisogna fare uno scambio

    End Sub
    ''' <summary>
    ''' Same swap as ImpostaOrdineColonnaPerNome, but the moving column is found by index.
    ''' </summary>
    Sub ImpostaOrdineColonnaPerIndice(ByVal IndiceColonna As Integer, ByVal NuovoOrdine As Integer)

        Dim VecchioOrdine As Integer = ColonnaPerIndice(IndiceColonna).OrdineColonna
        Dim ScorriIndice As Integer
        If (VecchioOrdine <> NuovoOrdine) Then 'Se bisogna fare uno scambio

            For ScorriIndice = PRIMA_COLONNA To ULTIMA_COLONNA
                If (ListaColonne_internal.ToArray()(ScorriIndice).OrdineColonna = NuovoOrdine) Then
                    ListaColonne_internal.ToArray()(ScorriIndice).ForzaOrdineColonna(VecchioOrdine)
                    Exit For
                End If
            Next

            ' Set last, so the search above cannot pick up the moving column itself at its new
            ' position.
            ListaColonne_internal.ToArray()(IndiceColonna).ForzaOrdineColonna(NuovoOrdine)

        End If

    End Sub 'Modifica l'ordine in modo manuale

End Class
