' Keeps one ColonnaTabellaHardware for each IndiceColonnaTabellaHardware value from PRIMA_COLONNA
' to ULTIMA_COLONNA, and persists each column's visibility and display order under
' HKEY_CURRENT_USER. Settings live either in the default MostraColonne and OrdineColonne keys
' under TabellaHardware, or in a named layout under Layouts\<name>. The constructor loads the
' default keys; if a key is missing, defaults are built and written back. Loading a named layout
' also copies it into the default keys, so a new instance starts from the last layout read. The
' order is rebuilt through two sorted lists, and changing a column's order swaps it with the
' column that held the target order.
Imports Microsoft.Win32

Public Class TabellaHardware
    ''' <summary>
    ''' Columns are read back with ToArray()(Index) using the enum value as the position, so a
    ''' column's position in the list must equal its enum value.
    ''' </summary>
    Private ListaColonne_internal As List(Of ColonnaTabellaHardware)
    ''' <summary>
    ''' Maps each order slot to an upper-cased column name; LeggiChiaveOrdineColonne rebuilds it,
    ''' and its Values in ascending key order give the final display sequence.
    ''' </summary>
    Private SortedListOrdiniColonna_internal As SortedList(Of Integer, String)
    ''' <summary>
    ''' Maps an upper-cased column name to the slot it was read from; a second Add of the same name
    ''' throws, which is how LeggiChiaveOrdineColonne rejects duplicates.
    ''' </summary>
    Private SortedListNomiColonna_internal As SortedList(Of String, Integer)

    Public Sub New()
        Dim i As IndiceColonnaTabellaHardware

        ListaColonne_internal = New List(Of ColonnaTabellaHardware)
        SortedListOrdiniColonna_internal = New SortedList(Of Integer, String)
        SortedListNomiColonna_internal = New SortedList(Of String, Integer)

        For i = PRIMA_COLONNA To ULTIMA_COLONNA
            ListaColonne_internal.Add(New ColonnaTabellaHardware(i))
        Next

        ' Visibility is read first because it creates the Tabelle key, which
        ' LeggiChiaveOrdineColonne opens without creating.
        LeggiChiaveMostraColonne("")
        LeggiChiaveOrdineColonne("")
    End Sub

    Public ReadOnly Property PRIMA_COLONNA As IndiceColonnaTabellaHardware
        Get
            Return IndiceColonnaTabellaHardware.DESCRIZIONE_ORGANIZZAZIONE
        End Get
    End Property

    Public ReadOnly Property ULTIMA_COLONNA As IndiceColonnaTabellaHardware
        Get
            Return IndiceColonnaTabellaHardware.DATA_SCADENZA_ELEMENTO
        End Get
    End Property

    ''' <summary>
    ''' Opens the layout key read-only and returns True only if it exists, closing the handle
    ''' straight away; an empty name tests the Layouts key itself.
    ''' </summary>
    Public Function LayoutGiàPresente(NomeLayout As String) As Boolean
        Dim ChiaveLayout1 As RegistryKey
        Dim SwGiaPresente As Boolean = False

        ChiaveLayout1 = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaHardware\Layouts\" & NomeLayout, False)

        If ChiaveLayout1 Is Nothing Then
            SwGiaPresente = False
        Else
            SwGiaPresente = True
            ChiaveLayout1.Close()
        End If

        Return SwGiaPresente
    End Function

    ''' <summary>
    ''' An empty name writes TabellaHardware\MostraColonne; any other name writes
    ''' Layouts\&lt;name&gt;\MostraColonne. Software\GarbeVo must already exist.
    ''' </summary>
    Sub ScriviChiaveMostraColonne(NomeLayout As String)
        Dim ChiaveGarbeVo As RegistryKey
        Dim ChiaveTabelle As RegistryKey
        Dim ChiaveTabellaHardware As RegistryKey
        Dim ChiaveMostraColonne As RegistryKey
        Dim Index As Integer

        ' The name is trimmed so that " X " and "X" address the same key.
        NomeLayout = Trim(NomeLayout)
        ChiaveGarbeVo = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
        ChiaveTabelle = ChiaveGarbeVo.OpenSubKey("Tabelle", True)
        If ChiaveTabelle Is Nothing Then
            ChiaveTabelle = ChiaveGarbeVo.CreateSubKey("Tabelle")
        End If
        ChiaveTabellaHardware = ChiaveTabelle.OpenSubKey("TabellaHardware", True)
        If ChiaveTabellaHardware Is Nothing Then
            ChiaveTabellaHardware = ChiaveTabelle.CreateSubKey("TabellaHardware")
        End If

        If Not ChiaveTabellaHardware Is Nothing Then
            If Trim(NomeLayout) <> "" Then
                Try
                    ' DeleteSubKey throws when the key is missing or still has subkeys, such as a
                    ' layout that holds both MostraColonne and OrdineColonne. The empty Catch
                    ' ignores this, and CreateSubKey then opens the existing key, so old values
                    ' are overwritten rather than cleared.
                    ChiaveTabellaHardware.DeleteSubKey("Layouts\" & NomeLayout)
                Catch ex As Exception

                End Try
                ChiaveMostraColonne = ChiaveTabellaHardware.CreateSubKey("Layouts\" & NomeLayout & "\" & "MostraColonne")
            Else
                Try
                    ' The default MostraColonne key holds only values, so here the delete succeeds
                    ' and stale values are removed before the key is recreated.
                    ChiaveTabellaHardware.DeleteSubKey("MostraColonne")
                Catch ex As Exception

                End Try
                ChiaveMostraColonne = ChiaveTabellaHardware.CreateSubKey("MostraColonne")

            End If

            For Index = PRIMA_COLONNA To ULTIMA_COLONNA
                ' A Boolean passed to SetValue is stored as the string "True" or "False", which
                ' CBool in LeggiChiaveMostraColonne turns back into a Boolean.
                ChiaveMostraColonne.SetValue(ListaColonne_internal.ToArray()(Index).ChiaveRegistroMostra, ListaColonne_internal.ToArray()(Index).SwMostraColonna)
            Next

            ' Handles are closed from the innermost key outward.
            ChiaveMostraColonne.Close()
            ChiaveTabellaHardware.Close()
            ChiaveTabelle.Close()
            ChiaveGarbeVo.Close()
        End If
    End Sub

    ''' <summary>
    ''' Writes one value per column: the name is "Colonna" plus the order padded to two digits
    ''' (order 3 gives "Colonna03"), and the data is the column name. Both sorted lists are emptied
    ''' first and stay empty until the next read.
    ''' </summary>
    Friend Sub ScriviChiaveOrdineColonne(NomeLayout As String)
        Dim ChiaveGarbeVo As RegistryKey
        Dim ChiaveTabelle As RegistryKey
        Dim ChiaveTabellaHardware As RegistryKey
        Dim ChiaveOrdineColonne As RegistryKey
        Dim Index As Integer
        Dim StringaNomeChiave As String

        SortedListNomiColonna_internal.Clear()
        SortedListOrdiniColonna_internal.Clear()

        NomeLayout = Trim(NomeLayout)
        ChiaveGarbeVo = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
        ChiaveTabelle = ChiaveGarbeVo.OpenSubKey("Tabelle", True)
        If ChiaveTabelle Is Nothing Then
            ChiaveTabelle = ChiaveGarbeVo.CreateSubKey("Tabelle")
        End If
        ChiaveTabellaHardware = ChiaveTabelle.OpenSubKey("TabellaHardware", True)
        If ChiaveTabellaHardware Is Nothing Then
            ChiaveTabellaHardware = ChiaveTabelle.CreateSubKey("TabellaHardware")
        End If

        If Not ChiaveTabellaHardware Is Nothing Then

            If Trim(NomeLayout) <> "" Then
                Try
                    ChiaveTabellaHardware.DeleteSubKey("Layouts\" & NomeLayout)
                Catch ex As Exception

                End Try
                ChiaveOrdineColonne = ChiaveTabellaHardware.CreateSubKey("Layouts\" & NomeLayout & "\" & "OrdineColonne")
            Else
                Try
                    ChiaveTabellaHardware.DeleteSubKey("OrdineColonne")
                Catch ex As Exception

                End Try
                ChiaveOrdineColonne = ChiaveTabellaHardware.CreateSubKey("OrdineColonne")
            End If

            For Index = PRIMA_COLONNA To ULTIMA_COLONNA
                ' A failure on one column is ignored so the remaining columns are still written.
                Try
                    StringaNomeChiave = "Colonna" & Right("00" & CStr(ListaColonne_internal.ToArray()(Index).OrdineColonna), 2)
                    ChiaveOrdineColonne.SetValue(StringaNomeChiave, ListaColonne_internal.ToArray()(Index).NomeColonna)
                Catch ex As Exception
                End Try
            Next

            ChiaveOrdineColonne.Close()
            ChiaveTabellaHardware.Close()
            ChiaveTabelle.Close()
            ChiaveGarbeVo.Close()
        End If
    End Sub

    Sub LeggiChiaveMostraColonne(NomeLayout As String)
        Dim ChiaveGarbeVo As RegistryKey
        Dim ChiaveTabelle As RegistryKey
        Dim ChiaveTabellaHardware As RegistryKey
        Dim ChiaveMostraColonne As RegistryKey
        Dim Index As Integer
        Dim SwMostraColonna As Boolean

        ChiaveGarbeVo = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)

        ChiaveTabelle = ChiaveGarbeVo.OpenSubKey("Tabelle", True)
        If ChiaveTabelle Is Nothing Then
            ChiaveTabelle = ChiaveGarbeVo.CreateSubKey("Tabelle")
        End If

        ChiaveTabellaHardware = ChiaveTabelle.OpenSubKey("TabellaHardware", True)
        If ChiaveTabellaHardware Is Nothing Then
            ChiaveTabellaHardware = ChiaveTabelle.CreateSubKey("TabellaHardware")
        End If

        NomeLayout = Trim(NomeLayout)
        ' An empty name reads the default key; any other name reads that layout's key. Both are
        ' opened read-only.
        If NomeLayout = "" Then
            ChiaveMostraColonne = ChiaveTabellaHardware.OpenSubKey("MostraColonne", False)
        Else
            ChiaveMostraColonne = ChiaveTabellaHardware.OpenSubKey("Layouts\" & NomeLayout & "\" & "MostraColonne", False)
        End If

        ' With no stored key, only the hardware model, serial number and workstation description
        ' columns are switched on. The result is then written to the default key, even when a
        ' named layout was requested.
        If ChiaveMostraColonne Is Nothing Then
            For Index = PRIMA_COLONNA To ULTIMA_COLONNA
                If Index = IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_HARDWARE Or Index = IndiceColonnaTabellaHardware.SERIAL_NUMBER Or Index = IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE Then
                    ListaColonne_internal.ToArray()(Index).SwMostraColonna = True
                End If
            Next
            ' The keys are closed before ScriviChiaveMostraColonne opens its own handles to the
            ' same path.
            ChiaveTabellaHardware.Close()
            ChiaveTabelle.Close()
            ChiaveGarbeVo.Close()
            Call ScriviChiaveMostraColonne("")
        Else
            For Index = PRIMA_COLONNA To ULTIMA_COLONNA
                ' A missing value comes back as Nothing, and CBool(Nothing) is False, so a column
                ' absent from the key is hidden.
                SwMostraColonna = CBool(ChiaveMostraColonne.GetValue(ListaColonne_internal.ToArray()(Index).ChiaveRegistroMostra))
                ListaColonne_internal.ToArray()(Index).SwMostraColonna = SwMostraColonna
            Next

            ChiaveMostraColonne.Close()
            ChiaveTabellaHardware.Close()
            ChiaveTabelle.Close()
            ChiaveGarbeVo.Close()
        End If

        'ATTENZIONE: la chiave di registro che memorizza la colonna visibile viene sempre letta/scritta dalla chiave che sta sotto alla directory "Tabelle" e non a quella che "gira" a seconda del layout scelto
        If NomeLayout <> "" Then
            ' The constructor always reads the default key, so copying the chosen layout here
            ' makes it the starting layout for the next instance.
            Call ScriviChiaveMostraColonne("")
        End If
    End Sub

    Sub LeggiChiaveOrdineColonne(NomeLayout As String)
        Dim ChiaveGarbeVo As RegistryKey
        Dim ChiaveTabellaHardware As RegistryKey
        Dim ChiaveOrdineColonne As RegistryKey
        Dim Index As Integer
        Dim StringaNomeChiave As String
        Dim StringaNomeColonna As String
        Dim SwErroreExternal As Boolean = False
        Dim ChiaveTabelle As RegistryKey

        SortedListNomiColonna_internal.Clear()
        SortedListOrdiniColonna_internal.Clear()

        ' Tabelle is opened without being created, so it must already exist, as it does after
        ' LeggiChiaveMostraColonne has run.
        ChiaveGarbeVo = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
        ChiaveTabelle = ChiaveGarbeVo.OpenSubKey("Tabelle", True)
        ChiaveTabellaHardware = ChiaveTabelle.OpenSubKey("TabellaHardware", True)
        ChiaveTabelle.Close()
        If ChiaveTabellaHardware Is Nothing Then
            ChiaveTabellaHardware = ChiaveGarbeVo.CreateSubKey("TabellaHardware")
        End If

        NomeLayout = Trim(NomeLayout)
        If NomeLayout = "" Then
            ChiaveOrdineColonne = ChiaveTabellaHardware.OpenSubKey("OrdineColonne", False)
        Else
            ChiaveOrdineColonne = ChiaveTabellaHardware.OpenSubKey("Layouts\" & NomeLayout & "\" & "OrdineColonne", False)
        End If

        ' With no stored order, each column's order equals its index (column 2 gets order 2, saved
        ' as "Colonna02"), and the result is saved as the default.
        If ChiaveOrdineColonne Is Nothing Then
            For Index = PRIMA_COLONNA To ULTIMA_COLONNA
                ListaColonne_internal.ToArray()(Index).ForzaOrdineColonna(Index)
            Next
            ChiaveTabellaHardware.Close()
            ChiaveGarbeVo.Close()
            Call ScriviChiaveOrdineColonne("")
        Else
            For Index = PRIMA_COLONNA To ULTIMA_COLONNA
                ' Clears the processed flag so that the next passes can tell which columns were
                ' placed from the registry.
                Me(Index).SpuntaSwColonnaProcessata(False)
            Next

            For Index = PRIMA_COLONNA To ULTIMA_COLONNA

                StringaNomeChiave = "Colonna" & Right("00" & CStr(Index), 2)
                ' A missing value ends up as an empty string after CStr, Trim and UCase, and that
                ' slot is skipped.
                StringaNomeColonna = UCase(Trim(CStr(ChiaveOrdineColonne.GetValue(StringaNomeChiave))))

                If StringaNomeColonna <> "" Then
                    SwErroreExternal = False
                    ' A slot is kept only if it names a known column that no earlier slot has
                    ' already claimed; a duplicate name makes the first Add throw, and the slot is
                    ' dropped.
                    If NomeColonnaValido(StringaNomeColonna) Then
                        Try
                            SortedListNomiColonna_internal.Add(StringaNomeColonna, Index)
                        Catch ex As Exception
                            SwErroreExternal = True
                        End Try
                        If SwErroreExternal = False Then
                            Try
                                SortedListOrdiniColonna_internal.Add(Index, StringaNomeColonna)

                            Catch ex As Exception
                                SwErroreExternal = True
                            End Try
                            If SwErroreExternal = False Then
                                If ColonnaPerNome(StringaNomeColonna) IsNot Nothing Then
                                    ColonnaPerNome(StringaNomeColonna).SpuntaSwColonnaProcessata(True)
                                End If
                            End If
                        End If
                    End If
                End If
            Next

            ' Columns that no slot placed are appended after the highest slot, in index order. For
            ' example, with slots 0, 1 and 3 filled, the first unplaced column gets 4 and the next
            ' gets 5. When nothing was placed, the first one gets 1.
            For Index = PRIMA_COLONNA To ULTIMA_COLONNA
                If Not Me(Index).SwColonnaProcessata Then
                    SortedListOrdiniColonna_internal.Add(ValoreChiaveOrdiniMassimo() + 1, UCase(Me(Index).NomeColonna))
                    Me(Index).SpuntaSwColonnaProcessata(True)
                End If
            Next

            For Index = PRIMA_COLONNA To ULTIMA_COLONNA
                Try
                    ' Values(Index) is the Index-th name in ascending slot order, so gaps close
                    ' up: slots 0, 1, 3 and 4 become orders 0, 1, 2 and 3. If that assignment
                    ' throws, the column at that position gets its own index as its order.
                    ImpostaOrdineInizialeColonnaPerNome(SortedListOrdiniColonna_internal.Values(Index), Index)
                Catch ex As Exception
                    'Trovato errore nella chiave, passo a scrivere il valore di default
                    ImpostaOrdineInizialeColonnaPerIndice(Index, Index)
                End Try
            Next

            ChiaveOrdineColonne.Close()
            ChiaveTabellaHardware.Close()
            ChiaveGarbeVo.Close()
        End If


        'ATTENZIONE: la chiave di registro che memorizza l'ordine delle colonne viene sempre letta/scritta dalla chiave che sta sotto alla directory "Tabelle" e non a quella che "gira" a seconda del layout scelto
        If NomeLayout <> "" Then
            ' Writes the normalized order to the default key, which also replaces any gaps or
            ' duplicates found in the stored values.
            Call ScriviChiaveOrdineColonne("")
        End If
    End Sub

    ''' <summary>
    ''' Returns the largest slot number in the order list, or 0 when the list is empty or has no
    ''' positive key.
    ''' </summary>
    Public Function ValoreChiaveOrdiniMassimo() As Integer
        Dim i As Integer
        Dim ValoreAttuale As Integer = 0
        For i = 0 To SortedListOrdiniColonna_internal.Count - 1
            If SortedListOrdiniColonna_internal.Keys(i) > ValoreAttuale Then
                ValoreAttuale = SortedListOrdiniColonna_internal.Keys(i)
            End If
        Next
        Return ValoreAttuale
    End Function

    ''' <summary>
    ''' Compares names case-insensitively against every column.
    ''' </summary>
    Public Function NomeColonnaValido(NomeChiave As String) As Boolean
        Dim i As Integer
        Dim ColonnaValida As Boolean = False

        With ListaColonne_internal
            For i = PRIMA_COLONNA To ULTIMA_COLONNA
                If UCase(.Item(i).NomeColonna) = UCase(NomeChiave) Then
                    ColonnaValida = True
                    Exit For
                End If
            Next
        End With
        Return ColonnaValida
    End Function

    ''' <summary>
    ''' Default property, so Me(Index) and the instance indexer return the column at that enum
    ''' position.
    ''' </summary>
    Default Public ReadOnly Property ColonnaPerIndice(IndiceColonna As IndiceColonnaTabellaHardware) As ColonnaTabellaHardware
        Get
            Return ListaColonne_internal.ToArray()(IndiceColonna)
        End Get
    End Property

    ''' <summary>
    ''' Returns the first column whose name matches without regard to case, or Nothing when none
    ''' matches.
    ''' </summary>
    Public ReadOnly Property ColonnaPerNome(NomeColonna As String) As ColonnaTabellaHardware
        Get
            Dim i As Integer
            Dim ColonnaTrovata As ColonnaTabellaHardware = Nothing

            With ListaColonne_internal
                For i = PRIMA_COLONNA To ULTIMA_COLONNA
                    If UCase(.ToArray()(i).NomeColonna) = UCase(NomeColonna) Then
                        ColonnaTrovata = .ToArray()(i)
                        Exit For
                    End If
                Next
            End With
            Return ColonnaTrovata
        End Get
    End Property

    ''' <summary>
    ''' Returns the first column holding that order, or Nothing if no column holds it.
    ''' </summary>
    Public ReadOnly Property ColonnaPerOrdine(OrdineColonna As Integer) As ColonnaTabellaHardware
        Get
            Dim i As Integer
            Dim ColonnaTrovata As ColonnaTabellaHardware = Nothing

            With ListaColonne_internal
                For i = PRIMA_COLONNA To ULTIMA_COLONNA
                    If .ToArray()(i).OrdineColonna = OrdineColonna Then
                        ColonnaTrovata = .ToArray()(i)
                        Exit For
                    End If
                Next
            End With
            Return ColonnaTrovata
        End Get
    End Property

    ''' <summary>
    ''' Sets the order with no swap, so another column may end up sharing it; the load pass avoids
    ''' this by giving each position exactly one name.
    ''' </summary>
    Sub ImpostaOrdineInizialeColonnaPerNome(NomeColonna As String, Ordine As Integer)
        Dim i As Integer

        With ListaColonne_internal
            For i = PRIMA_COLONNA To ULTIMA_COLONNA
                If UCase(.ToArray()(i).NomeColonna) = UCase(NomeColonna) Then
                    .ToArray()(i).ForzaOrdineColonna(Ordine)
                    Exit For
                End If
            Next
        End With
    End Sub

    Sub ImpostaOrdineInizialeColonnaPerIndice(IndiceColonna As Integer, Ordine As Integer)
        ListaColonne_internal.ToArray()(IndiceColonna).ForzaOrdineColonna(Ordine)
    End Sub

    ''' <summary>
    ''' Swaps orders: if A has order 2 and B has order 5, setting A to 5 gives B order 2 and A order
    ''' 5. If no column holds NuovoOrdine, only A changes. The name must match a column, since the
    ''' first line reads OrdineColonna from ColonnaPerNome.
    ''' </summary>
    Public Sub ImpostaOrdineColonnaPerNome(NomeColonna As String, NuovoOrdine As Integer)
        Dim i As Integer
        Dim OrdineAttuale As Integer

        OrdineAttuale = ColonnaPerNome(NomeColonna).OrdineColonna
        If OrdineAttuale <> NuovoOrdine Then
            'entro in questo rnochè sto spostando fisicamente la colonna

            With ListaColonne_internal
                'cerca a quale indice assegnare l'ordine visivo attuale della colonna risucchiata
                For i = PRIMA_COLONNA To ULTIMA_COLONNA
                    If .ToArray()(i).OrdineColonna = NuovoOrdine Then
                        .ToArray()(i).ForzaOrdineColonna(OrdineAttuale)
                        Exit For
                    End If
                Next

                'cerca il nome dell'oggetto colonna e impostagli il nuovo ordine
                For i = PRIMA_COLONNA To ULTIMA_COLONNA
                    If UCase(.ToArray()(i).NomeColonna) = UCase(NomeColonna) Then
                        .ToArray()(i).ForzaOrdineColonna(NuovoOrdine)
                        Exit For
                    End If
                Next
            End With

        End If

    End Sub

    ''' <summary>
    ''' Same swap as ImpostaOrdineColonnaPerNome, but the column is chosen by its position in the
    ''' list instead of by name.
    ''' </summary>
    Public Sub ImpostaOrdineColonnaPerIndice(IndiceColonna As Integer, NuovoOrdine As Integer)
        Dim i As Integer
        Dim OrdineAttuale As Integer

        OrdineAttuale = Me(IndiceColonna).OrdineColonna
        If OrdineAttuale <> NuovoOrdine Then
            'entro in questo rnochè sto spostando fisicamente la colonna
            With ListaColonne_internal
                For i = PRIMA_COLONNA To ULTIMA_COLONNA
                    If .ToArray()(i).OrdineColonna = NuovoOrdine Then
                        .ToArray()(i).ForzaOrdineColonna(OrdineAttuale)
                        Exit For
                    End If
                Next
                .ToArray()(IndiceColonna).ForzaOrdineColonna(NuovoOrdine)
            End With
        End If
    End Sub

End Class
