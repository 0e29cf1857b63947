' Keeps, per user in the registry, which columns of the workstation table are shown and in what
' order, both for a default layout and for named layouts. The constructor creates one column
' object per index and then loads the default layout, visibility first and order second. The order
' reader opens the table key without creating it, so it relies on the visibility reader having
' created it. Loading a named layout also writes it back as the default layout. Order changes swap
' positions between two columns.
Imports Microsoft.Win32

''' <summary>
''' Column layout of the workstation table, kept per user under
''' HKEY_CURRENT_USER\Software\GarbeVo\Tabelle\TabellaPostazioni. MostraColonne and
''' OrdineColonne hold the default layout, and Layouts\&lt;name&gt; holds named layouts.
''' </summary>
Public Class TabellaPostazioni

#Region "    Definizione tabellaPostazioni"
    ''' <summary>
    ''' One column object per index, added in index order; every method reaches a column by using
    ''' its index as the list position.
    ''' </summary>
    Private ListaColonne_internal As New List(Of ColonnaTabellaPostazioni)
    ''' <summary>
    ''' Position-to-name map built while reading the order. Its ascending keys decide the final
    ''' order, and gaps between them are closed. It is cleared at the start of every order read and
    ''' every order write.
    ''' </summary>
    Private SortedListOrdiniColonna_internal As New SortedList(Of Integer, String)
    ''' <summary>
    ''' Name-to-position map used while reading the order only to reject a name listed at more than
    ''' one position.
    ''' </summary>
    Private SortedListNomiColonna_internal As New SortedList(Of String, Integer)

    ''' <summary>
    ''' Visibility must be read before order, because LeggiChiaveMostraColonne creates the Tabelle
    ''' and TabellaPostazioni keys that LeggiChiaveOrdineColonne only opens.
    ''' </summary>
    Public Sub New()
        For Indice As IndiceColonnaTabellaPostazioni = PRIMA_COLONNA To ULTIMA_COLONNA
            ' Il costruttore della colonna riceve l'indice della colonna
            ListaColonne_internal.Add(New ColonnaTabellaPostazioni(Indice))
        Next
        ' Legge dal registro quali colonne mostrare nel LayoutPredefinito
        LeggiChiaveMostraColonne("")
        ' Legge dal registro quale ordine utente è stato scelto per le colonne (e per ogni colonna) e quali 
        '    colonne sono visibili e quali no. Questa lettura sovrascrive i valori presi dalla precedente
        '    LeggiChiaveMostraColonne
        LeggiChiaveOrdineColonne("")
    End Sub
    ''' <summary>
    ''' These two indexes are the inclusive bounds of every loop over the columns in this class.
    ''' </summary>
    Public ReadOnly Property PRIMA_COLONNA() As IndiceColonnaTabellaPostazioni
        Get
            Return IndiceColonnaTabellaPostazioni.DESCRIZIONE_ORGANIZZAZIONE
        End Get
    End Property
    Public ReadOnly Property ULTIMA_COLONNA() As IndiceColonnaTabellaPostazioni
        Get
            Return IndiceColonnaTabellaPostazioni.SIP
        End Get
    End Property
    ''' <summary>
    ''' Opens the layout key read-only and closes it at once. Unlike the read and write methods, it
    ''' does not trim the name.
    ''' </summary>
    Public Function LayoutGiàPresente(ByVal NomeLayout As String) As Boolean
        LayoutGiàPresente = False
        Dim appKey As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaPostazioni\Layouts\" & NomeLayout, False)
        If Not appKey Is Nothing Then LayoutGiàPresente = True : appKey.Close()
    End Function

    ''' <summary>
    ''' Writes each column's visibility flag as a value named by its ChiaveRegistroMostra. The
    ''' Boolean is stored in string form, which LeggiChiaveMostraColonne turns back with CBool.
    ''' </summary>
    Public Sub ScriviChiaveMostraColonne(ByVal NomeLayout As String)
        NomeLayout = Trim(NomeLayout)
        ' Software\GarbeVo under HKEY_CURRENT_USER must already exist. OpenSubKey returns
        ' Nothing for a missing key, and the next line would then throw. Tabelle and
        ' TabellaPostazioni are created on demand.
        Dim appKey As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
        Dim TabelleKey As RegistryKey = appKey.OpenSubKey("Tabelle", True)
        If TabelleKey Is Nothing Then TabelleKey = appKey.CreateSubKey("Tabelle")
        Dim tabellaPostazioniKey As RegistryKey = TabelleKey.OpenSubKey("TabellaPostazioni", True)
        If tabellaPostazioniKey Is Nothing Then tabellaPostazioniKey = TabelleKey.CreateSubKey("TabellaPostazioni")
        If Not tabellaPostazioniKey Is Nothing Then
            Dim objStoredKey As RegistryKey
            If Trim(NomeLayout) <> "" Then
                ' DeleteSubKey fails when the layout key is missing or still holds MostraColonne
                ' or OrdineColonne subkeys; the error is ignored. CreateSubKey then opens the
                ' existing key, and its values are overwritten one by one, so writing one part of
                ' a layout keeps the other.
                Try
                    tabellaPostazioniKey.DeleteSubKey("Layouts" & Chr(92) & NomeLayout)
                Catch ex As Exception

                End Try
                objStoredKey = tabellaPostazioniKey.CreateSubKey("Layouts\" & NomeLayout & "\MostraColonne")
            Else
                Try
                    ' The default MostraColonne holds values only, so it is deleted and recreated,
                    ' which drops stale values.
                    tabellaPostazioniKey.DeleteSubKey("MostraColonne")
                Catch ex As Exception

                End Try
                objStoredKey = tabellaPostazioniKey.CreateSubKey("MostraColonne")
            End If
            Dim iCount2 As Integer
            For iCount2 = PRIMA_COLONNA To ULTIMA_COLONNA
                objStoredKey.SetValue(ListaColonne_internal.ToArray()(iCount2).ChiaveRegistroMostra, ListaColonne_internal.ToArray()(iCount2).SwMostraColonna)
            Next
            objStoredKey.Close()
            tabellaPostazioniKey.Close()
            TabelleKey.Close()
            appKey.Close()
        End If
    End Sub
    ''' <summary>
    ''' Stores the order as values ColonnaNN, each holding a column name, where NN is the column's
    ''' order number rather than its index. The two sorted lists are cleared first.
    ''' </summary>
    Friend Sub ScriviChiaveOrdineColonne(ByVal NomeLayout As String)
        SortedListNomiColonna_internal.Clear()
        SortedListOrdiniColonna_internal.Clear()
        NomeLayout = Trim(NomeLayout)
        Dim appKey As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
        Dim TabelleKey As RegistryKey = appKey.OpenSubKey("Tabelle", True)
        If TabelleKey Is Nothing Then TabelleKey = appKey.CreateSubKey("Tabelle")
        Dim tabellaPostazioniKey As RegistryKey = TabelleKey.OpenSubKey("TabellaPostazioni", True)
        If tabellaPostazioniKey Is Nothing Then tabellaPostazioniKey = TabelleKey.CreateSubKey("TabellaPostazioni")
        If Not tabellaPostazioniKey Is Nothing Then
            Dim objStoredKey As RegistryKey
            If Trim(NomeLayout) <> "" Then
                Try
                    tabellaPostazioniKey.DeleteSubKey("Layouts" & Chr(92) & NomeLayout)
                Catch ex As Exception

                End Try
                objStoredKey = tabellaPostazioniKey.CreateSubKey("Layouts" & Chr(92) & NomeLayout & "\OrdineColonne")
            Else
                Try
                    tabellaPostazioniKey.DeleteSubKey("OrdineColonne")
                Catch ex As Exception

                End Try
                objStoredKey = tabellaPostazioniKey.CreateSubKey("OrdineColonne")
            End If
            Dim iCount2 As Integer
            Dim strValueName As String
            For iCount2 = PRIMA_COLONNA To ULTIMA_COLONNA
                Try
                    ' Right keeps the last two digits of the padded number: order 7 gives "007"
                    ' and then Colonna07, while order 12 gives Colonna12. A failure on one column
                    ' is ignored, and the rest are still written.
                    strValueName = "Colonna" & Right("00" & ListaColonne_internal.ToArray()(iCount2).OrdineColonna, 2)
                    objStoredKey.SetValue(strValueName, ListaColonne_internal.ToArray()(iCount2).NomeColonna)
                Catch ex As Exception

                End Try
            Next
            objStoredKey.Close()
            tabellaPostazioniKey.Close()
            TabelleKey.Close()
            appKey.Close()
        End If
    End Sub
    ''' <summary>
    ''' Loads visibility flags from the default or a named layout. When a named layout is read, it
    ''' is saved as the default at the end.
    ''' </summary>
    Public Sub LeggiChiaveMostraColonne(ByVal NomeLayout As String)
        Dim appKey As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
        Dim TabelleKey As RegistryKey = appKey.OpenSubKey("Tabelle", True)
        If TabelleKey Is Nothing Then TabelleKey = appKey.CreateSubKey("Tabelle")
        Dim TabellaPostazioniKey As RegistryKey = TabelleKey.OpenSubKey("TabellaPostazioni", True)
        If TabellaPostazioniKey Is Nothing Then TabellaPostazioniKey = TabelleKey.CreateSubKey("TabellaPostazioni")
        Dim MostraColonneKey As RegistryKey
        NomeLayout = Trim(NomeLayout)
        If NomeLayout = "" Then
            MostraColonneKey = TabellaPostazioniKey.OpenSubKey("MostraColonne", False)
        Else
            MostraColonneKey = TabellaPostazioniKey.OpenSubKey("Layouts\" & NomeLayout & "\MostraColonne", False)
        End If
        Dim ValoreChiave As Boolean
        Dim Indice As Integer

        ' With no key, only the three forced columns change, and the other columns keep their
        ' current flag. The result is saved as the default layout even when a named layout was
        ' asked for.
        If MostraColonneKey Is Nothing Then
            ' Il Registro non sa ancora nulla, inizializza le colonne ad Ordine e Visibilità standard.
            '   Dovrebbe essere una condizione del tutto anomala.
            ' Le colonne con indice 6, 9 e 10 sono le uniche a cui è forzato il fatto di essere visibili.
            ' Per le altre invece, si presuppone che le stesse possano trovarsi indifferentemente nella parte visibile
            '    delle colonne che nella parte soppressa. Eventualmente sarà l'utente a compiere l'opportuna scelta.
            For Indice = PRIMA_COLONNA To ULTIMA_COLONNA
                If Indice = 6 Or Indice = 9 Or Indice = 10 Then
                    ListaColonne_internal.ToArray()(Indice).SwMostraColonna = True
                End If
            Next
            ' Scrive queste informazioni sul registro
            ScriviChiaveMostraColonne("")
            TabellaPostazioniKey.Close()
            TabelleKey.Close()
            appKey.Close()
        Else
            For Indice = PRIMA_COLONNA To ULTIMA_COLONNA
                ' A missing value reads as Nothing, and CBool(Nothing) is False, so a column
                ' absent from the key is hidden.
                ValoreChiave = CBool(MostraColonneKey.GetValue(ListaColonne_internal.ToArray()(Indice).ChiaveRegistroMostra))
                ListaColonne_internal.ToArray()(Indice).SwMostraColonna = ValoreChiave
            Next
            MostraColonneKey.Close()
            TabellaPostazioniKey.Close()
            TabelleKey.Close()
            appKey.Close()
        End If
        If NomeLayout <> "" Then
            ScriviChiaveMostraColonne("")
        End If
    End Sub
    ''' <summary>
    ''' Loads the order from the default or a named layout and gives each column a distinct order.
    ''' Tabelle and TabellaPostazioni must already exist, since they are opened here without being
    ''' created.
    ''' </summary>
    Public Sub LeggiChiaveOrdineColonne(ByVal NomeLayout As String)
        Dim ValoreChiave As Boolean = False
        Dim ordineColonneKey As RegistryKey
        Dim appKey As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
        Dim TabelleKey As RegistryKey = appKey.OpenSubKey("Tabelle", True)
        Dim tabellaPostazioniKey As RegistryKey = TabelleKey.OpenSubKey("TabellaPostazioni", True)
        SortedListNomiColonna_internal.Clear()
        SortedListOrdiniColonna_internal.Clear()
        NomeLayout = Trim(NomeLayout)
        If NomeLayout = "" Then
            ordineColonneKey = tabellaPostazioniKey.OpenSubKey("OrdineColonne", False)
        Else
            ordineColonneKey = tabellaPostazioniKey.OpenSubKey("Layouts" & Chr(92) & NomeLayout & "\OrdineColonne", False)
        End If
        tabellaPostazioniKey.Close()
        TabelleKey.Close()
        appKey.Close()
        Dim Indice As Integer
        Dim Chiave As String
        Dim NomeColonna As String

        ' With no stored order, each column takes its own index as its order. That order is saved
        ' as the default, and the method returns before the named-layout write-back.
        If ordineColonneKey Is Nothing Then
            ' Il Registro non sa ancora nulla,inizializza l'ordine delle colonne 
            ' secondo l'ordine in cui sono elencate
            For Indice = PRIMA_COLONNA To ULTIMA_COLONNA
                ListaColonne_internal.ToArray()(Indice).ForzaOrdineColonna(Indice)
            Next
            ScriviChiaveOrdineColonne("")
            Exit Sub
        End If

        ' The processed flag marks the columns placed from the registry; unmarked columns are
        ' appended later.
        For Indice = PRIMA_COLONNA To ULTIMA_COLONNA
            ColonnaPerIndice(Indice).SpuntaSwColonnaProcessata(False)
        Next

        For Indice = PRIMA_COLONNA To ULTIMA_COLONNA
            ' Here Indice is a position: Colonna03 names the column at position 3. A missing value
            ' reads as Nothing, which Trim turns into "", so that position is skipped.
            Chiave = "Colonna" & Right("00" & Indice, 2)
            NomeColonna = UCase(Trim(ordineColonneKey.GetValue(Chiave)))
            If NomeColonna <> "" Then
                ValoreChiave = False
                ' Unknown names are ignored. A name already seen makes the first Add throw, so
                ' only its earliest position counts. The position key cannot repeat, because each
                ' pass uses a new Indice.
                If NomeColonnaValido(NomeColonna) Then
                    Try
                        ' Ogni nome colonna deve essere presente in una sola colonna
                        SortedListNomiColonna_internal.Add(NomeColonna, Indice)
                    Catch Ex As Exception
                        ValoreChiave = True
                    End Try
                    If Not ValoreChiave Then
                        Try
                            ' Ogni numero d'ordine deve essere presente in una sola colonna
                            SortedListOrdiniColonna_internal.Add(Indice, NomeColonna)
                        Catch Ex As Exception
                            ValoreChiave = True
                        End Try
                        If Not ValoreChiave Then
                            If Not ColonnaPerNome(NomeColonna) Is Nothing Then
                                ColonnaPerNome(NomeColonna).SpuntaSwColonnaProcessata(True)
                            End If
                        End If
                    End If
                End If
            End If
        Next
        ordineColonneKey.Close()
        ' Each column not placed from the registry goes after the highest key so far. Example:
        ' with keys 0, 1 and 3 stored and one column missing, that column gets key 4. With nothing
        ' stored, the first missing column gets key 1, because the maximum of an empty list is 0.
        For Indice = PRIMA_COLONNA To ULTIMA_COLONNA
            If Not (ColonnaPerIndice(Indice).SwColonnaProcessata) Then
                SortedListOrdiniColonna_internal.Add(ValoreChiaveOrdiniMassimo() + 1, UCase(ColonnaPerIndice(Indice).NomeColonna))
                ColonnaPerIndice(Indice).SpuntaSwColonnaProcessata(True)
            End If
        Next
        ' Values(Indice) is the name at the Indice-th smallest key, so keys are compacted: keys 0,
        ' 2 and 5 give their columns the first, second and third loop values. When no entry exists
        ' at that position, the column at that index takes its index as its order.
        For Indice = PRIMA_COLONNA To ULTIMA_COLONNA
            Try
                ImpostaOrdineInizialeColonnaPerNome(SortedListOrdiniColonna_internal.Values(Indice), Indice)
            Catch ex As Exception
                ImpostaOrdineInizialeColonnaPerIndice(Indice, Indice)
            End Try
        Next
        If NomeLayout <> "" Then
            ScriviChiaveOrdineColonne("")
        End If
    End Sub
    ''' <summary>
    ''' Returns the largest key, or 0 when the list is empty or no key exceeds 0. The scan does not
    ''' depend on key order.
    ''' </summary>
    Public Function ValoreChiaveOrdiniMassimo() As Integer
        Dim Indice As Integer
        Dim ValChiaveMax As Integer = 0
        For Indice = 0 To SortedListOrdiniColonna_internal.Count - 1
            If SortedListOrdiniColonna_internal.Keys(Indice) > ValChiaveMax Then
                ValChiaveMax = SortedListOrdiniColonna_internal.Keys(Indice)
            End If
        Next
        Return ValChiaveMax
    End Function
    Public Function NomeColonnaValido(ByVal NomeChiave As String) As Boolean
        NomeColonnaValido = False
        Dim Indice As Integer
        For Indice = PRIMA_COLONNA To ULTIMA_COLONNA
            If UCase(ListaColonne_internal(Indice).NomeColonna) = UCase(NomeChiave) Then
                NomeColonnaValido = True
                Exit For
            End If
        Next
    End Function
    Default Public ReadOnly Property ColonnaPerIndice(ByVal IndiceColonna As IndiceColonnaTabellaPostazioni) As ColonnaTabellaPostazioni
        Get
            Return ListaColonne_internal.ToArray()(IndiceColonna)
        End Get
    End Property
    ''' <summary>
    ''' Case-insensitive match that returns the first column found, or Nothing.
    ''' </summary>
    Public ReadOnly Property ColonnaPerNome(ByVal NomeColonna As String) As ColonnaTabellaPostazioni
        Get
            ColonnaPerNome = Nothing
            Dim Indice As Integer
            For Indice = PRIMA_COLONNA To ULTIMA_COLONNA
                If UCase(ListaColonne_internal.ToArray()(Indice).NomeColonna) = UCase(NomeColonna) Then
                    ColonnaPerNome = ListaColonne_internal.ToArray()(Indice)
                    Exit For
                End If
            Next
        End Get
    End Property
    Public ReadOnly Property ColonnaPerOrdine(ByVal OrdineColonna As Integer) As ColonnaTabellaPostazioni
        Get
            ColonnaPerOrdine = Nothing
            Dim Indice As Integer
            For Indice = PRIMA_COLONNA To ULTIMA_COLONNA
                If ListaColonne_internal.ToArray()(Indice).OrdineColonna = OrdineColonna Then
                    ColonnaPerOrdine = ListaColonne_internal.ToArray()(Indice)
                    Exit For
                End If
            Next
        End Get
    End Property
    ''' <summary>
    ''' Sets one column's order without touching the others, so orders can repeat until every column
    ''' has been assigned, as LeggiChiaveOrdineColonne does.
    ''' </summary>
    Public Sub ImpostaOrdineInizialeColonnaPerNome(ByVal NomeColonna As String, ByVal Ordine As Integer)
        Dim Indice As Integer
        For Indice = PRIMA_COLONNA To ULTIMA_COLONNA
            If UCase(ListaColonne_internal.ToArray()(Indice).NomeColonna) = UCase(NomeColonna) Then
                ListaColonne_internal.ToArray()(Indice).ForzaOrdineColonna(Ordine)
                Exit For
            End If
        Next
    End Sub
    Public Sub ImpostaOrdineInizialeColonnaPerIndice(ByVal IndiceColonna As Integer, ByVal Ordine As Integer)
        ListaColonne_internal.ToArray()(IndiceColonna).ForzaOrdineColonna(Ordine)
    End Sub
    ''' <summary>
    ''' Swaps orders. Example: with the named column at 2 and target 5, the column at 5 moves to 2
    ''' and the named one to 5. If no column holds 5, only the named one changes. The name must
    ''' exist, because reading the order of Nothing throws.
    ''' </summary>
    Public Sub ImpostaOrdineColonnaPerNome(ByVal NomeColonna As String, ByVal NuovoOrdine As Integer)
        Dim iCount2 As Integer
        Dim OrdineColonnaNomeColonna As Integer = ColonnaPerNome(NomeColonna).OrdineColonna
        If OrdineColonnaNomeColonna = NuovoOrdine Then Exit Sub
        For iCount2 = PRIMA_COLONNA To ULTIMA_COLONNA
            If ListaColonne_internal.ToArray()(iCount2).OrdineColonna = NuovoOrdine Then
                ListaColonne_internal.ToArray()(iCount2).ForzaOrdineColonna(OrdineColonnaNomeColonna)
                Exit For
            End If
        Next

        For iCount2 = PRIMA_COLONNA To ULTIMA_COLONNA
            If UCase(ListaColonne_internal.ToArray()(iCount2).NomeColonna) = UCase(NomeColonna) Then
                ListaColonne_internal.ToArray()(iCount2).ForzaOrdineColonna(NuovoOrdine)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' The same swap as ImpostaOrdineColonnaPerNome, with the column chosen by index.
    ''' </summary>
    Public Sub ImpostaOrdineColonnaPerIndice(ByVal IndiceColonna As Integer, ByVal NuovoOrdine As Integer)
        Dim OrdineColonnaIndiceColonna As Integer = ColonnaPerIndice(IndiceColonna).OrdineColonna
        Dim iCount2 As Integer
        If OrdineColonnaIndiceColonna = NuovoOrdine Then Exit Sub
        For iCount2 = PRIMA_COLONNA To ULTIMA_COLONNA
            If ListaColonne_internal.ToArray()(iCount2).OrdineColonna = NuovoOrdine Then
                ListaColonne_internal.ToArray()(iCount2).ForzaOrdineColonna(OrdineColonnaIndiceColonna)
                Exit For
            End If
        Next
        ListaColonne_internal.ToArray()(IndiceColonna).ForzaOrdineColonna(NuovoOrdine)
    End Sub

#End Region

End Class
