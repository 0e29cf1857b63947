''' <summary>
''' Holds the columns of the enterprise services table with their show flag and display order.
''' It loads and saves them under HKCU\Software\GarbeVo\Tabelle\TabellaServiziEnterprise,
''' either as the current settings or as named layouts under Layouts.
''' </summary>
Public Class TabellaServiziEnterprise

    ''' <summary>
    ''' One column object per enum value from PRIMA_COLONNA to ULTIMA_COLONNA, added in enum order.
    ''' Every lookup indexes this list by the enum value, so a column's position must stay equal to
    ''' its enum value.
    ''' </summary>
    Private ListaColonne_internal As New List(Of ColonnaTabellaServiziEnterprise)
    ''' <summary>
    ''' Maps display order to uppercased column name and is filled only while
    ''' LeggiChiaveOrdineColonne rebuilds the order. Its Values, read by position, give the names in
    ''' ascending order.
    ''' </summary>
    Private SortedListOrdiniColonna_internal As New SortedList(Of Integer, String)
    ''' <summary>
    ''' Maps uppercased column name to the registry slot it was read from. An Add that fails on a
    ''' name already present is how a repeated name in the registry is detected.
    ''' </summary>
    Private SortedListNomiColonna_internal As New SortedList(Of String, Integer)

    ''' <summary>
    ''' The columns must exist before the two reads, because both index into the list.
    ''' </summary>
    Sub New()

        Dim I As IndiceColonnaTabellaServiziEnterprise

        'crea la lista delle colonne
        For I = PRIMA_COLONNA To ULTIMA_COLONNA
            ListaColonne_internal.Add(New ColonnaTabellaServiziEnterprise(I))
        Next

        'inizializza gli array di supporto per il riordinamento e la configurazione delle colonne
        LeggiChiaveMostraColonne()
        ' Must come after LeggiChiaveMostraColonne, because this read only opens the Tabelle key
        ' while the first read creates it when it is missing.
        LeggiChiaveOrdineColonne()

    End Sub

    ''' <summary>
    ''' Every loop in the class runs from this bound to ULTIMA_COLONNA, so a column takes part in
    ''' loading, saving and ordering only if its enum value lies between the two.
    ''' </summary>
    Public ReadOnly Property PRIMA_COLONNA As IndiceColonnaTabellaServiziEnterprise
        Get
            Return IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_ORGANIZZAZIONE
        End Get
    End Property

    Public ReadOnly Property ULTIMA_COLONNA As IndiceColonnaTabellaServiziEnterprise
        Get
            Return IndiceColonnaTabellaServiziEnterprise.DATA_CREAZIONE
        End Get
    End Property

    ''' <summary>
    ''' True when the key Layouts\NomeLayout exists. The key is opened read-only and closed at once,
    ''' and its contents are not checked. Unlike the save and load methods, this does not trim the
    ''' name.
    ''' </summary>
    Public Function LayoutGiàPresente(ByVal NomeLayout As String) As Boolean
        Dim Valore As Boolean = False
        Dim LayoutKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaServiziEnterprise\Layouts\" & NomeLayout, False)
        If LayoutKey IsNot Nothing Then
            LayoutKey.Close()
            Valore = True
        End If
        Return Valore
    End Function

    Public Sub ScriviChiaveMostraColonne(Optional ByVal NomeLayout As String = "")

        Dim I As Integer

        ' Leading and trailing spaces are dropped, so a name made only of spaces writes the
        ' current settings instead of a layout.
        NomeLayout = Trim(NomeLayout)

        ' Software\GarbeVo must already exist. Only "Tabelle" and "TabellaServiziEnterprise"
        ' below it are created on demand.
        Dim SharedRegKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
        Dim SharedTableRegKey As Microsoft.Win32.RegistryKey = SharedRegKey.OpenSubKey("Tabelle", True)
        If SharedTableRegKey Is Nothing Then SharedTableRegKey = SharedRegKey.CreateSubKey("Tabelle")

        Dim LayoutRegKey As Microsoft.Win32.RegistryKey = SharedTableRegKey.OpenSubKey("TabellaServiziEnterprise", True)
        If LayoutRegKey Is Nothing Then LayoutRegKey = SharedTableRegKey.CreateSubKey("TabellaServiziEnterprise")

        If LayoutRegKey IsNot Nothing Then

            Dim MostraColonneRegKey As Microsoft.Win32.RegistryKey

            If NomeLayout.Trim <> "" Then

                ' Deleting first and then recreating removes values left by an earlier save. The
                ' error raised when the key does not exist is ignored.
                Try
                    LayoutRegKey.DeleteSubKey("Layouts\" & NomeLayout)
                Catch ex As Exception
                End Try

                ' CreateSubKey creates Layouts and the layout key along the path if they are
                ' missing.
                MostraColonneRegKey = LayoutRegKey.CreateSubKey("Layouts\" & NomeLayout & "\MostraColonne")

            Else

                Try
                    LayoutRegKey.DeleteSubKey("MostraColonne")
                Catch ex As Exception
                End Try

                MostraColonneRegKey = LayoutRegKey.CreateSubKey("MostraColonne")

            End If

            ' Each value is named by the column's ChiaveRegistroMostra and holds its Boolean flag.
            ' SetValue stores a Boolean as its text, and the read converts that text back.
            For I = PRIMA_COLONNA To ULTIMA_COLONNA
                MostraColonneRegKey.SetValue(ListaColonne_internal.ToArray()(I).ChiaveRegistroMostra, ListaColonne_internal.ToArray()(I).SwMostraColonna)
            Next

            MostraColonneRegKey.Close()
            LayoutRegKey.Close()
            SharedTableRegKey.Close()
            SharedRegKey.Close()

        End If

    End Sub

    ''' <summary>
    ''' Saves the display order as one value per column, named after its order and holding its name.
    ''' Reading the values in slot sequence therefore yields the columns from first to last.
    ''' </summary>
    Friend Sub ScriviChiaveOrdineColonne(Optional ByVal NomeLayout As String = "")

        Dim KeyName As String
        Dim I As Integer

        ' Both sorted lists are emptied here, and only LeggiChiaveOrdineColonne fills them again.
        SortedListNomiColonna_internal.Clear()
        SortedListOrdiniColonna_internal.Clear()

        NomeLayout = Trim(NomeLayout)

        Dim SharedRegKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
        Dim SharedTableRegKey As Microsoft.Win32.RegistryKey = SharedRegKey.OpenSubKey("Tabelle", True)
        If SharedTableRegKey Is Nothing Then SharedTableRegKey = SharedRegKey.CreateSubKey("Tabelle")

        Dim LayoutRegKey As Microsoft.Win32.RegistryKey = SharedTableRegKey.OpenSubKey("TabellaServiziEnterprise", True)
        If LayoutRegKey Is Nothing Then LayoutRegKey = SharedTableRegKey.CreateSubKey("TabellaServiziEnterprise")

        If LayoutRegKey IsNot Nothing Then

            Dim OrdineColonneRegKey As Microsoft.Win32.RegistryKey

            If NomeLayout.Trim <> "" Then

                Try
                    ' As in ScriviChiaveMostraColonne, the existing key is deleted before the new
                    ' one is written, and the error raised when it is absent is ignored.
                    LayoutRegKey.DeleteSubKey("Layouts\" & NomeLayout)
                Catch ex As Exception
                End Try

                OrdineColonneRegKey = LayoutRegKey.CreateSubKey("Layouts\" & NomeLayout & "\OrdineColonne")

            Else

                Try
                    LayoutRegKey.DeleteSubKey("OrdineColonne")
                Catch ex As Exception
                End Try

                OrdineColonneRegKey = LayoutRegKey.CreateSubKey("OrdineColonne")

            End If

            For I = PRIMA_COLONNA To ULTIMA_COLONNA
                Try
                    ' The order is padded to two digits, so order 3 gives Colonna03 and order 12
                    ' gives Colonna12. These are the same names LeggiChiaveOrdineColonne builds
                    ' from its loop index.
                    KeyName = "Colonna" & Right("00" & ListaColonne_internal.ToArray()(I).OrdineColonna, 2)
                    OrdineColonneRegKey.SetValue(KeyName, ListaColonne_internal.ToArray()(I).NomeColonna)
                Catch ex As Exception
                End Try
            Next

            OrdineColonneRegKey.Close()
            LayoutRegKey.Close()
            SharedTableRegKey.Close()
            SharedRegKey.Close()

        End If

    End Sub

    ''' <summary>
    ''' Loads the show flags from the current settings or, when a name is given, from that layout. A
    ''' named layout that is read is then written back as the current settings.
    ''' </summary>
    Public Sub LeggiChiaveMostraColonne(Optional ByVal NomeLayout As String = "")

        Dim I As Integer
        Dim SwMostraColonna As Boolean

        Dim SharedRegKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
        Dim SharedTableRegKey As Microsoft.Win32.RegistryKey = SharedRegKey.OpenSubKey("Tabelle", True)
        If SharedTableRegKey Is Nothing Then SharedTableRegKey = SharedRegKey.CreateSubKey("Tabelle")

        Dim LayoutRegKey As Microsoft.Win32.RegistryKey = SharedTableRegKey.OpenSubKey("TabellaServiziEnterprise", True)
        If LayoutRegKey Is Nothing Then LayoutRegKey = SharedTableRegKey.CreateSubKey("TabellaServiziEnterprise")

        Dim MostraColonneRegKey As Microsoft.Win32.RegistryKey

        NomeLayout = Trim(NomeLayout)
        If NomeLayout = "" Then
            ' The key is opened read-only, and Nothing means no flags have been saved yet for this
            ' source.
            MostraColonneRegKey = LayoutRegKey.OpenSubKey("MostraColonne", False)
        Else
            MostraColonneRegKey = LayoutRegKey.OpenSubKey("Layouts\" & NomeLayout & "\MostraColonne", False)
        End If

        If MostraColonneRegKey Is Nothing Then

            For I = PRIMA_COLONNA To ULTIMA_COLONNA
                ' When nothing is saved, columns whose enum value is 1, 2 or 3 are set visible and
                ' the others keep their flag. The result is then saved as the current settings,
                ' and this also happens when a named layout does not exist.
                If I = 1 Or I = 2 Or I = 3 Then
                    ListaColonne_internal.ToArray()(I).SwMostraColonna = True
                End If
            Next

            ' The keys are closed before ScriviChiaveMostraColonne runs, because that method opens
            ' its own handles on the same path.
            LayoutRegKey.Close()
            SharedTableRegKey.Close()
            SharedRegKey.Close()

            ScriviChiaveMostraColonne()

        Else

            For I = PRIMA_COLONNA To ULTIMA_COLONNA
                ' A missing value comes back as Nothing and converts to False, so a column with no
                ' saved value is hidden. A stored "True" or "False" converts through the Visual
                ' Basic conversion rules.
                SwMostraColonna = MostraColonneRegKey.GetValue(ListaColonne_internal.ToArray()(I).ChiaveRegistroMostra)
                ListaColonne_internal.ToArray()(I).SwMostraColonna = SwMostraColonna
            Next

            MostraColonneRegKey.Close()
            LayoutRegKey.Close()
            SharedTableRegKey.Close()
            SharedRegKey.Close()

        End If

        ' Saving with no name copies the layout just loaded into the current settings, so it is
        ' the one read at the next construction.
        If NomeLayout <> "" Then
            ScriviChiaveMostraColonne()
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds each column's display order from the values ColonnaNN, where NN is the slot and the
    ''' value is the column name. Unknown or repeated names are ignored, and columns not found are
    ''' placed after the ones that were read. The columns then get consecutive orders in that
    ''' sequence.
    ''' </summary>
    Public Sub LeggiChiaveOrdineColonne(Optional ByVal NomeLayout As String = "")

        Dim SharedRegKey As Microsoft.Win32.RegistryKey
        Dim SharedTableRegKey As Microsoft.Win32.RegistryKey
        Dim LayoutRegKey As Microsoft.Win32.RegistryKey
        Dim OrdineColonneRegKey As Microsoft.Win32.RegistryKey
        Dim KeyName As String
        Dim NomeColonna As String
        Dim KeyDuplicata As Boolean = False
        Dim I As Integer

        SortedListNomiColonna_internal.Clear()
        SortedListOrdiniColonna_internal.Clear()

        SharedRegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
        SharedTableRegKey = SharedRegKey.OpenSubKey("Tabelle", True)
        LayoutRegKey = SharedTableRegKey.OpenSubKey("TabellaServiziEnterprise", True)
        If LayoutRegKey Is Nothing Then LayoutRegKey = SharedTableRegKey.CreateSubKey("TabellaServiziEnterprise")

        NomeLayout = Trim(NomeLayout)
        If NomeLayout = "" Then
            OrdineColonneRegKey = LayoutRegKey.OpenSubKey("OrdineColonne", False)
        Else
            OrdineColonneRegKey = LayoutRegKey.OpenSubKey("Layouts\" & NomeLayout & "\OrdineColonne", False)
        End If

        If OrdineColonneRegKey Is Nothing Then

            'crea un' ordinamento per colonne iniziale
            For I = PRIMA_COLONNA To ULTIMA_COLONNA
                ' With no saved order, each column's order is set to its own index and saved as
                ' the current settings.
                ListaColonne_internal.ToArray()(I).ForzaOrdineColonna(I)
            Next

            ScriviChiaveOrdineColonne()

        Else

            'imposta lo stato di lettura per tutte le colonne con ordinamento valido a false
            For I = PRIMA_COLONNA To ULTIMA_COLONNA
                ' The processed flag marks columns that got a slot from the registry. It is reset
                ' first so that flags from an earlier load are not carried over.
                Me.ColonnaPerIndice(I).SpuntaSwColonnaProcessata(False)
            Next

            'legge le colonne con ordinamento valido dal registro e crea le raccolte ordinate
            For I = PRIMA_COLONNA To ULTIMA_COLONNA

                KeyName = "Colonna" & Right("00" & I, 2)
                ' GetValue returns Nothing for a missing slot and Trim turns that into an empty
                ' string, so gaps in the numbering are skipped. Uppercasing makes the same name
                ' written in different case count as a repeat.
                NomeColonna = UCase(Trim(OrdineColonneRegKey.GetValue(KeyName)))

                If NomeColonna <> "" Then

                    KeyDuplicata = False

                    If NomeColonnaValido(NomeColonna) Then

                        Try
                            ' Add throws if the name was already read from a lower slot, so only
                            ' the first slot holding a name is kept.
                            SortedListNomiColonna_internal.Add(NomeColonna, I)
                        Catch ex As Exception
                            KeyDuplicata = True
                        End Try

                        If Not KeyDuplicata Then

                            Try
                                SortedListOrdiniColonna_internal.Add(I, NomeColonna)
                            Catch ex As Exception
                                KeyDuplicata = True
                            End Try

                            If Not KeyDuplicata Then
                                ' NomeColonnaValido has already matched the name, so this lookup
                                ' finds a column.
                                If Me.ColonnaPerNome(NomeColonna) IsNot Nothing Then
                                    Me.ColonnaPerNome(NomeColonna).SpuntaSwColonnaProcessata(True)
                                End If
                            End If

                        End If

                    End If

                End If

            Next

            'accoda all'ordinamento le colonne nuove o non valide per evitare la descrizionezzazione tra numero di colonna e ordine
            For I = PRIMA_COLONNA To ULTIMA_COLONNA
                If Not Me.ColonnaPerIndice(I).SwColonnaProcessata Then
                    ' Columns whose slot was missing, unknown or repeated get the key after the
                    ' highest one so far, which keeps the order read from the registry and places
                    ' them after it. Example: with slots 0=B and 1=A read and C missing, C is
                    ' added under key 2.
                    SortedListOrdiniColonna_internal.Add(ValoreChiaveOrdiniMassimo() + 1, UCase(Me.ColonnaPerIndice(I).NomeColonna))
                    Me.ColonnaPerIndice(I).SpuntaSwColonnaProcessata(True)
                End If
            Next

            'ordina le colonne secondo le raccolte ordinate lette dal registro
            For I = PRIMA_COLONNA To ULTIMA_COLONNA
                'cerca per nome della colonna il corretto
                'numero di ordinamento da passare al metodo ImpostaOrdineInizialeColonnaPerNome
                Try
                    ImpostaOrdineInizialeColonnaPerNome(SortedListOrdiniColonna_internal.Values(I), I)
                Catch ex As Exception
                    ImpostaOrdineInizialeColonnaPerIndice(I, I)
                End Try
            Next

        End If

        If OrdineColonneRegKey IsNot Nothing Then OrdineColonneRegKey.Close()
        LayoutRegKey.Close()
        SharedTableRegKey.Close()
        SharedRegKey.Close()

        ' As in LeggiChiaveMostraColonne, a loaded layout becomes the current settings.
        If NomeLayout <> "" Then
            ScriviChiaveOrdineColonne()
        End If

    End Sub

    ''' <summary>
    ''' Returns 0 on an empty list, so in that case the first column appended by
    ''' LeggiChiaveOrdineColonne gets key 1.
    ''' </summary>
    Public Function ValoreChiaveOrdiniMassimo() As Integer

        Dim I As Integer
        Dim Massimo As Integer = 0

        For I = 0 To SortedListOrdiniColonna_internal.Count - 1
            If SortedListOrdiniColonna_internal.Keys(I) > Massimo Then
                Massimo = SortedListOrdiniColonna_internal.Keys(I)
            End If
        Next

        Return Massimo

    End Function

    ''' <summary>
    ''' Matches the name against every column's name without regard to case.
    ''' </summary>
    Public Function NomeColonnaValido(ByVal NomeChiave As String) As Boolean

        Dim I As Integer
        Dim Valido As Boolean = False

        For I = PRIMA_COLONNA To ULTIMA_COLONNA
            If UCase(ListaColonne_internal(I).NomeColonna) = UCase(NomeChiave) Then
                Valido = True
                Exit For
            End If
        Next

        Return Valido

    End Function

    ''' <summary>
    ''' This is the default property, and the enum value is used directly as the list position.
    ''' </summary>
    Default Public ReadOnly Property ColonnaPerIndice(ByVal IndiceColonna As IndiceColonnaTabellaServiziEnterprise) As ColonnaTabellaServiziEnterprise
        Get
            Return ListaColonne_internal.ToArray()(IndiceColonna)
        End Get
    End Property

    ''' <summary>
    ''' Searches without regard to case and returns Nothing if no column has the name, so callers
    ''' that use the result at once must pass a known name.
    ''' </summary>
    Public ReadOnly Property ColonnaPerNome(ByVal NomeColonna As String) As ColonnaTabellaServiziEnterprise
        Get

            Dim I As Integer
            Dim ItemColonna As ColonnaTabellaServiziEnterprise = Nothing

            For I = PRIMA_COLONNA To ULTIMA_COLONNA
                If UCase(ListaColonne_internal.ToArray()(I).NomeColonna) = UCase(NomeColonna) Then
                    ItemColonna = ListaColonne_internal.ToArray()(I)
                    Exit For
                End If
            Next

            Return ItemColonna

        End Get
    End Property

    ''' <summary>
    ''' Returns the first column whose order matches, or Nothing if no column has that order.
    ''' </summary>
    Public ReadOnly Property ColonnaPerOrdine(ByVal OrdineColonna As Integer) As ColonnaTabellaServiziEnterprise
        Get

            Dim I As Integer
            Dim ItemColonna As ColonnaTabellaServiziEnterprise = Nothing

            For I = PRIMA_COLONNA To ULTIMA_COLONNA
                If ListaColonne_internal.ToArray()(I).OrdineColonna = OrdineColonna Then
                    ItemColonna = ListaColonne_internal.ToArray()(I)
                    Exit For
                End If
            Next

            Return ItemColonna

        End Get
    End Property

    ''' <summary>
    ''' Sets the order without touching other columns, so two columns can share an order until every
    ''' column has been assigned. Loading uses it because every order is reassigned there in one
    ''' pass. An unknown name changes nothing.
    ''' </summary>
    Public Sub ImpostaOrdineInizialeColonnaPerNome(ByVal NomeColonna As String, ByVal Ordine As Integer)

        Dim I As Integer

        For I = PRIMA_COLONNA To ULTIMA_COLONNA
            If UCase(ListaColonne_internal.ToArray()(I).NomeColonna) = UCase(NomeColonna) Then
                ListaColonne_internal.ToArray()(I).ForzaOrdineColonna(Ordine)
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Works like ImpostaOrdineInizialeColonnaPerNome but selects the column by list position,
    ''' again with no swap.
    ''' </summary>
    Public Sub ImpostaOrdineInizialeColonnaPerIndice(ByVal IndiceColonna As Integer, ByVal Ordine As Integer)
        ListaColonne_internal.ToArray()(IndiceColonna).ForzaOrdineColonna(Ordine)
    End Sub

    ''' <summary>
    ''' Moves a column to a new order by swapping it with the column that held that order, so the
    ''' orders stay distinct. Example: with A at 2 and B at 5, moving A to 5 sets B to 2 and then A
    ''' to 5. The name must belong to a column, since OrdineColonna is read from the lookup result.
    ''' </summary>
    Public Sub ImpostaOrdineColonnaPerNome(ByVal NomeColonna As String, ByVal NuovoOrdine As Integer)

        Dim I As Integer
        Dim OrdineColonnaSelezionata As Integer

        OrdineColonnaSelezionata = Me.ColonnaPerNome(NomeColonna).OrdineColonna

        If OrdineColonnaSelezionata <> NuovoOrdine Then

            ' The holder of NuovoOrdine takes the old order first. If no column holds NuovoOrdine,
            ' only the named column moves.
            For I = PRIMA_COLONNA To ULTIMA_COLONNA
                If ListaColonne_internal.ToArray()(I).OrdineColonna = NuovoOrdine Then
                    ListaColonne_internal.ToArray()(I).ForzaOrdineColonna(OrdineColonnaSelezionata)
                    Exit For
                End If
            Next

            For I = PRIMA_COLONNA To ULTIMA_COLONNA
                If UCase(ListaColonne_internal.ToArray()(I).NomeColonna) = UCase(NomeColonna) Then
                    ListaColonne_internal.ToArray()(I).ForzaOrdineColonna(NuovoOrdine)
                    Exit For
                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' Performs the same swap as ImpostaOrdineColonnaPerNome, with the column chosen by index.
    ''' </summary>
    Public Sub ImpostaOrdineColonnaPerIndice(ByVal IndiceColonna As Integer, ByVal NuovoOrdine As Integer)

        Dim I As Integer
        Dim OrdineColonnaSelezionata As Integer

        OrdineColonnaSelezionata = Me.ColonnaPerIndice(IndiceColonna).OrdineColonna

        If OrdineColonnaSelezionata <> NuovoOrdine Then

            For I = PRIMA_COLONNA To ULTIMA_COLONNA
                If ListaColonne_internal.ToArray()(I).OrdineColonna = NuovoOrdine Then
                    ListaColonne_internal.ToArray()(I).ForzaOrdineColonna(OrdineColonnaSelezionata)
                    Exit For
                End If
            Next

            ListaColonne_internal.ToArray()(IndiceColonna).ForzaOrdineColonna(NuovoOrdine)

        End If

    End Sub

End Class
