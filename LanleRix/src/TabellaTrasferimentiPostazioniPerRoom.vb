' Keeps one object per column of a table and saves each column's visibility and display order in
' the current user's registry, either as the working settings or as a named layout. The
' constructor builds the columns, then loads visibility before order. That order matters because
' only the visibility reader creates the Tabelle and table keys, which the order reader opens
' without creating. Reading a named layout also copies it into the working keys, so the last
' layout read is what the next instance loads. The order setters swap values between two columns
' instead of giving two columns the same order.
Imports Microsoft.Win32
''' <summary>
''' Holds one column object per index from PRIMA_COLONNA to ULTIMA_COLONNA and stores their
''' visibility and order under HKCU\Software\GarbeVo\Tabelle\TabellaTrasferimentiPostazioniPerRoom.
''' Named layouts go under its Layouts subkey. The list is indexed by enum value, so the values must
''' run contiguously from zero at PRIMA_COLONNA.
''' </summary>
Public Class TabellaTrasferimentiPostazioniPerRoom
Dim VersioneDatabaseInterno As Version
Dim ListaColonneInterno As New List(Of ColonnaTabellaTrasferimentiPostazioniPerRoom)
''' <summary>
''' Maps a saved order slot to an upper-case column name. It is rebuilt by LeggiChiaveOrdineColonne,
''' and the position of each value, not its key, becomes the final order.
''' </summary>
Dim SortedListOrdiniColonna As New SortedList(Of Integer, String)
''' <summary>
''' Maps a column name to the slot it was read from. Adding to it fails on a repeated name, which is
''' how duplicate entries are rejected.
''' </summary>
Dim SortedListNomiColonna As New SortedList(Of String, Integer)
Sub New(ByVal VersioneDatabase As Version)
    VersioneDatabaseInterno = VersioneDatabase
    For i As IndiceColonnaTabellaTrasferimentiPostazioniPerRoom = PRIMA_COLONNA To ULTIMA_COLONNA
        ListaColonneInterno.Add(New ColonnaTabellaTrasferimentiPostazioniPerRoom(i, VersioneDatabase))
    Next i
    LeggiChiaveMostraColonne("")
    ' When the working keys are missing, both readers write defaults back, so the first instance
    ' leaves them populated.
    LeggiChiaveOrdineColonne("")
End Sub
Function LayoutGiàPresente(ByVal NomeLayout As String) As Boolean
    LayoutGiàPresente = False
    ' Opened read-only only to test whether the key exists. The name is used untrimmed here, while
    ' the writers trim it.
    Dim tKey As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaTrasferimentiPostazioniPerRoom\Layouts\" & NomeLayout, False)
    If Not tKey Is Nothing Then
        LayoutGiàPresente = True
        tKey.Close()
    End If
End Function
Sub ScriviChiaveMostraColonne(ByVal NomeLayout As String)
    NomeLayout = Trim(NomeLayout)
    ' Software\GarbeVo must already exist; only the keys beneath it are created here.
    Dim mRegistro As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
    Dim mKeyTabelle As RegistryKey = mRegistro.OpenSubKey("Tabelle", True)
    If mKeyTabelle Is Nothing Then
        mKeyTabelle = mRegistro.CreateSubKey("Tabelle")
    End If
    Dim mKeyTabellaTrasferimentiPostazioniPerRoom As RegistryKey = mKeyTabelle.OpenSubKey("TabellaTrasferimentiPostazioniPerRoom", True)
    If mKeyTabellaTrasferimentiPostazioniPerRoom Is Nothing Then
        mKeyTabellaTrasferimentiPostazioniPerRoom = mKeyTabelle.CreateSubKey("TabellaTrasferimentiPostazioniPerRoom")
    End If
    If Not mKeyTabellaTrasferimentiPostazioniPerRoom Is Nothing Then
        Dim mKey As RegistryKey
        If Trim(NomeLayout) <> "" Then
            Try
                ' DeleteSubKey throws when the key is absent, and swallowing that lets the first
                ' save of a layout go ahead.
                mKeyTabellaTrasferimentiPostazioniPerRoom.DeleteSubKey("Layouts\" & NomeLayout)
            Catch ex As Exception
            End Try
            mKey = mKeyTabellaTrasferimentiPostazioniPerRoom.CreateSubKey("Layouts\" & NomeLayout & "\MostraColonne")
        Else
            Try
                mKeyTabellaTrasferimentiPostazioniPerRoom.DeleteSubKey("MostraColonne")
            Catch ex As Exception
            End Try
            mKey = mKeyTabellaTrasferimentiPostazioniPerRoom.CreateSubKey("MostraColonne")
        End If
        For i As Integer = PRIMA_COLONNA To ULTIMA_COLONNA
            ' SetValue stores a Boolean as its text form, which CBool converts back when the value
            ' is read.
            mKey.SetValue(ListaColonneInterno.ToArray()(i).ChiaveRegistroMostra, ListaColonneInterno.ToArray()(i).SwMostraColonna)
        Next
        mKey.Close()
        mKeyTabellaTrasferimentiPostazioniPerRoom.Close()
        mKeyTabelle.Close()
        mRegistro.Close()
    End If
End Sub
Friend Sub ScriviChiaveOrdineColonne(ByVal NomeLayout As String)
    ' Both lists are cleared here and are refilled only when order is read again.
    SortedListNomiColonna.Clear()
    SortedListOrdiniColonna.Clear()
    NomeLayout = Trim(NomeLayout)
    Dim mRegistro As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
    Dim mKeyTabelle As RegistryKey = mRegistro.OpenSubKey("Tabelle", True)
    If mKeyTabelle Is Nothing Then
        mKeyTabelle = mRegistro.CreateSubKey("Tabelle")
    End If
    Dim mKeyTabellaTrasferimentiPostazioniPerRoom As RegistryKey = mKeyTabelle.OpenSubKey("TabellaTrasferimentiPostazioniPerRoom", True)
    If mKeyTabellaTrasferimentiPostazioniPerRoom Is Nothing Then
        mKeyTabellaTrasferimentiPostazioniPerRoom = mKeyTabelle.CreateSubKey("TabellaTrasferimentiPostazioniPerRoom")
    End If
    If Not mKeyTabellaTrasferimentiPostazioniPerRoom Is Nothing Then
        Dim mKey As RegistryKey
        If Trim(NomeLayout) <> "" Then
            Try
                mKeyTabellaTrasferimentiPostazioniPerRoom.DeleteSubKey("Layouts\" & NomeLayout)
            Catch ex As Exception
            End Try
            mKey = mKeyTabellaTrasferimentiPostazioniPerRoom.CreateSubKey("Layouts\" & NomeLayout & "\OrdineColonne")
        Else
            Try
                mKeyTabellaTrasferimentiPostazioniPerRoom.DeleteSubKey("OrdineColonne")
            Catch ex As Exception
            End Try
            mKey = mKeyTabellaTrasferimentiPostazioniPerRoom.CreateSubKey("OrdineColonne")
        End If
        For i As Integer = PRIMA_COLONNA To ULTIMA_COLONNA
            ' A failing column is skipped so the rest are still written.
            Try
                ' The value name is the two-digit order, e.g. order 3 gives "Colonna03" and order
                ' 12 gives "Colonna12".
                Dim mChiave As String = "Colonna" & Right("00" & CStr(ListaColonneInterno.ToArray()(i).OrdineColonna), 2)
                mKey.SetValue(mChiave, ListaColonneInterno.ToArray()(i).NomeColonna)
            Catch ex As Exception
            End Try
        Next
        mKey.Close()
        mKeyTabellaTrasferimentiPostazioniPerRoom.Close()
        mKeyTabelle.Close()
        mRegistro.Close()
    End If
End Sub
Sub LeggiChiaveMostraColonne(ByVal NomeLayout As String)
    Dim mRegistro As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
    Dim mKeyTabelle As RegistryKey = mRegistro.OpenSubKey("Tabelle", True)
    If mKeyTabelle Is Nothing Then
        mKeyTabelle = mRegistro.CreateSubKey("Tabelle")
    End If
    Dim mKeyTabellaTrasferimentiPostazioniPerRoom As RegistryKey = mKeyTabelle.OpenSubKey("TabellaTrasferimentiPostazioniPerRoom", True)
    If mKeyTabellaTrasferimentiPostazioniPerRoom Is Nothing Then
        mKeyTabellaTrasferimentiPostazioniPerRoom = mKeyTabelle.CreateSubKey("TabellaTrasferimentiPostazioniPerRoom")
    End If
    NomeLayout = Trim(NomeLayout)
    Dim mKey As RegistryKey
    If NomeLayout = "" Then
        mKey = mKeyTabellaTrasferimentiPostazioniPerRoom.OpenSubKey("MostraColonne", False)
    Else
        mKey = mKeyTabellaTrasferimentiPostazioniPerRoom.OpenSubKey("Layouts\" & NomeLayout & "\MostraColonne", False)
    End If
    If mKey Is Nothing Then
        For i As Integer = PRIMA_COLONNA To ULTIMA_COLONNA
            ' With no saved key, only these five columns are switched on. The others keep whatever
            ' visibility the column objects were built with.
            If i = IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_ROOM_INGRESSO Or i = IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DATA_INGRESSO Or i = IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_ROOM_USCITA Or i = IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DATA_USCITA Or i = IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_POSTAZIONE Then
                ListaColonneInterno.ToArray()(i).SwMostraColonna = True
            End If
        Next
        ' Saves the defaults as the working settings so later reads find a key.
        ScriviChiaveMostraColonne("")
        mKeyTabellaTrasferimentiPostazioniPerRoom.Close()
        mKeyTabelle.Close()
        mRegistro.Close()
    Else
        Dim ValoreLetto As Boolean
        For i As Integer = PRIMA_COLONNA To ULTIMA_COLONNA
            ' A missing value comes back as Nothing and CBool turns it into False, so a column
            ' absent from the saved key starts hidden.
            ValoreLetto = CBool(mKey.GetValue(ListaColonneInterno.ToArray()(i).ChiaveRegistroMostra))
            ListaColonneInterno.ToArray()(i).SwMostraColonna = ValoreLetto
        Next
        mKey.Close()
        mKeyTabellaTrasferimentiPostazioniPerRoom.Close()
        mKeyTabelle.Close()
        mRegistro.Close()
    End If
    ' Copies the loaded layout into the working key, making it the current setting.
    If NomeLayout <> "" Then
        ScriviChiaveMostraColonne("")
    End If
End Sub
Sub LeggiChiaveOrdineColonne(ByVal NomeLayout As String)
    Dim SwErrore As Boolean = False
    Me.SortedListNomiColonna.Clear()
    Me.SortedListOrdiniColonna.Clear()
    Dim mRegistro As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
    Dim mKeyTabelle As RegistryKey = mRegistro.OpenSubKey("Tabelle", True)
    ' Opened without creating. This relies on the constructor having run LeggiChiaveMostraColonne
    ' first.
    Dim mKeyTabellaTrasferimentiPostazioniPerRoom As RegistryKey = mKeyTabelle.OpenSubKey("TabellaTrasferimentiPostazioniPerRoom", True)
    NomeLayout = Trim(NomeLayout)
    Dim mKey As RegistryKey
    If NomeLayout = "" Then
        mKey = mKeyTabellaTrasferimentiPostazioniPerRoom.OpenSubKey("OrdineColonne", False)
    Else
        mKey = mKeyTabellaTrasferimentiPostazioniPerRoom.OpenSubKey("Layouts\" & NomeLayout & "\OrdineColonne", False)
    End If
    If mKey Is Nothing Then
        For i As Integer = PRIMA_COLONNA To ULTIMA_COLONNA
            ' With no saved order, each column's order equals its enum index.
            ListaColonneInterno.ToArray()(i).ForzaOrdineColonna(i)
        Next
        ScriviChiaveOrdineColonne("")
    Else
        Dim mChiave As String
        Dim mNomeCol As String
        For i As Integer = PRIMA_COLONNA To ULTIMA_COLONNA
            ' Clears the processed flags so the later pass can find columns that the saved order
            ' does not mention.
            Me.ColonnaPerIndice(i).SpuntaSwColonnaProcessata(False)
        Next
        For i As Integer = PRIMA_COLONNA To ULTIMA_COLONNA
            mChiave = "Colonna" & Right("00" & CStr(i), 2)
            ' CStr(Nothing) gives an empty string, so a missing slot is skipped.
            mNomeCol = UCase(Trim(CStr(mKey.GetValue(mChiave))))
            If mNomeCol <> "" Then
                SwErrore = False
                If NomeColonnaValido(mNomeCol) Then
                    Try
                        ' A name already taken by an earlier slot throws here, so only its first
                        ' occurrence counts.
                        Me.SortedListNomiColonna.Add(mNomeCol, i)
                    Catch ex As Exception
                        SwErrore = True
                    End Try
                    If SwErrore = False Then
                        Try
                            Me.SortedListOrdiniColonna.Add(i, mNomeCol)
                        Catch ex As Exception
                            SwErrore = True
                        End Try
                        If SwErrore = False Then
                            Dim oCol As ColonnaTabellaTrasferimentiPostazioniPerRoom = Me.ColonnaPerNome(mNomeCol)
                            If oCol Is Nothing = False Then
                                oCol.SpuntaSwColonnaProcessata(True)
                            End If
                        End If
                    End If
                End If
            End If
        Next
        For i As Integer = PRIMA_COLONNA To ULTIMA_COLONNA
            If Me.ColonnaPerIndice(i).SwColonnaProcessata = False Then
                ' Columns missing from the saved order go after the highest slot. For example,
                ' with slots {0:A, 1:C} and B unprocessed, B is added at key 2.
                Me.SortedListOrdiniColonna.Add(Me.ValoreChiaveOrdiniMassimo + 1, UCase(Me.ColonnaPerIndice(i).NomeColonna))
                Me.ColonnaPerIndice(i).SpuntaSwColonnaProcessata(True)
            End If
        Next
        For i As Integer = PRIMA_COLONNA To ULTIMA_COLONNA
            Try
                ' Values(i) is positional, so gaps in the slot numbers close up. For example, keys
                ' {0:A, 4:C, 5:B} give A order 0, C order 1 and B order 2.
                ImpostaOrdineInizialeColonnaPerNome(SortedListOrdiniColonna.Values(i), i)
            Catch ex As Exception
                ' If the positional lookup fails, the column falls back to its own index as order.
                ImpostaOrdineInizialeColonnaPerIndice(i, i)
            End Try
        Next
        If NomeLayout <> "" Then
            ScriviChiaveOrdineColonne("")
        End If
    End If
    If Not mKey Is Nothing Then
        mKey.Close()
    End If
    mKeyTabellaTrasferimentiPostazioniPerRoom.Close()
    mKeyTabelle.Close()
    mRegistro.Close()
End Sub
Public Function ValoreChiaveOrdiniMassimo() As Integer
    ' Returns 0 when the list is empty, so the first appended column then gets key 1. That is
    ' harmless because only positions are used afterwards.
    ValoreChiaveOrdiniMassimo = 0
    For i As Integer = 0 To SortedListOrdiniColonna.Count - 1
        If SortedListOrdiniColonna.Keys(i) > ValoreChiaveOrdiniMassimo Then
            ValoreChiaveOrdiniMassimo = SortedListOrdiniColonna.Keys(i)
        End If
    Next
End Function
Public Function NomeColonnaValido(ByVal NomeChiave As String) As Boolean
    Dim RiCtrl As Integer
    NomeColonnaValido = False
    For RiCtrl = PRIMA_COLONNA To ULTIMA_COLONNA
        ' The comparison ignores case, since names read from the registry are upper-cased.
        If UCase(ListaColonneInterno.Item(RiCtrl).NomeColonna) = UCase(NomeChiave) Then
            NomeColonnaValido = True
            Exit For
        End If
    Next
End Function
Default Public ReadOnly Property ColonnaPerIndice(ByVal IndiceColonna As IndiceColonnaTabellaTrasferimentiPostazioniPerRoom) As ColonnaTabellaTrasferimentiPostazioniPerRoom
    Get
        ' The enum value is used directly as the list position.
        Return ListaColonneInterno.ToArray()(IndiceColonna)
    End Get
End Property
Public ReadOnly Property ColonnaPerNome(ByVal NomeColonna As String) As ColonnaTabellaTrasferimentiPostazioniPerRoom
    Get
        ' Stays Nothing when no column name matches, ignoring case.
        Dim mCol As ColonnaTabellaTrasferimentiPostazioniPerRoom = Nothing
        Dim RiCtrl As Integer
        For RiCtrl = PRIMA_COLONNA To ULTIMA_COLONNA
            If UCase(ListaColonneInterno.ToArray()(RiCtrl).NomeColonna) = UCase(NomeColonna) Then
                mCol = ListaColonneInterno.ToArray()(RiCtrl)
                Exit For
            End If
        Next
        Return mCol
    End Get
End Property
Public ReadOnly Property ColonnaPerOrdine(ByVal OrdineColonna As Integer) As ColonnaTabellaTrasferimentiPostazioniPerRoom
    Get
        Dim mCol As ColonnaTabellaTrasferimentiPostazioniPerRoom = Nothing
        Dim RiCtrl As Integer
        For RiCtrl = PRIMA_COLONNA To ULTIMA_COLONNA
            ' Returns the first column holding that order, or Nothing if none does.
            If ListaColonneInterno.ToArray()(RiCtrl).OrdineColonna = OrdineColonna Then
                mCol = ListaColonneInterno.ToArray()(RiCtrl)
                Exit For
            End If
        Next
        Return mCol
    End Get
End Property
Public Sub ImpostaOrdineInizialeColonnaPerNome(ByVal NomeColonna As String, ByVal Ordine As Integer)
    Dim RiCtrl As Integer
    For RiCtrl = PRIMA_COLONNA To ULTIMA_COLONNA
        If UCase(ListaColonneInterno.ToArray()(RiCtrl).NomeColonna) = UCase(NomeColonna) Then
            ' Sets the order without swapping, so it can leave two columns sharing a value.
            ' LeggiChiaveOrdineColonne uses it only while assigning every position in turn.
            ListaColonneInterno.ToArray()(RiCtrl).ForzaOrdineColonna(Ordine)
            Exit For
        End If
    Next
End Sub
Public Sub ImpostaOrdineInizialeColonnaPerIndice(ByVal IndiceColonna As Integer, ByVal Ordine As Integer)
    ListaColonneInterno.ToArray()(IndiceColonna).ForzaOrdineColonna(Ordine)
End Sub
Public Sub ImpostaOrdineColonnaPerNome(ByVal NomeColonna As String, ByVal NuovoOrdine As Integer)
    Dim RiCtrl As Integer
    ' The name must match a column, otherwise ColonnaPerNome returns Nothing and this line throws.
    Dim OrdineColonnaOrigine As Integer = ColonnaPerNome(NomeColonna).OrdineColonna
    If OrdineColonnaOrigine <> NuovoOrdine Then
        ' The holder of the target order must be found before the column itself changes, or the
        ' search would find the column itself. For example, with A at 2 and B at 5, moving A to 5
        ' gives B order 2 and A order 5.
        For RiCtrl = PRIMA_COLONNA To ULTIMA_COLONNA
            If ListaColonneInterno.ToArray()(RiCtrl).OrdineColonna = NuovoOrdine Then
                ListaColonneInterno.ToArray()(RiCtrl).ForzaOrdineColonna(OrdineColonnaOrigine)
                Exit For
            End If
        Next
        For RiCtrl = PRIMA_COLONNA To ULTIMA_COLONNA
            If UCase(ListaColonneInterno.ToArray()(RiCtrl).NomeColonna) = UCase(NomeColonna) Then
                ListaColonneInterno.ToArray()(RiCtrl).ForzaOrdineColonna(NuovoOrdine)
                Exit For
            End If
        Next
    End If
End Sub
Public Sub ImpostaOrdineColonnaPerIndice(ByVal IndiceColonna As Integer, ByVal NuovoOrdine As Integer)
    Dim RiCtrl As Integer
    ' Same swap as ImpostaOrdineColonnaPerNome, but the column is given by index, so no name
    ' lookup can fail.
    Dim OrdineColonnaOrigine As Integer = ColonnaPerIndice(IndiceColonna).OrdineColonna
    If OrdineColonnaOrigine <> NuovoOrdine Then
        For RiCtrl = PRIMA_COLONNA To ULTIMA_COLONNA
            ' If no column holds NuovoOrdine, nothing is swapped and only the target column's
            ' order changes.
            If ListaColonneInterno.ToArray()(RiCtrl).OrdineColonna = NuovoOrdine Then
                ListaColonneInterno.ToArray()(RiCtrl).ForzaOrdineColonna(OrdineColonnaOrigine)
                Exit For
            End If
        Next
        ListaColonneInterno.ToArray()(IndiceColonna).ForzaOrdineColonna(NuovoOrdine)
    End If
End Sub

''' <summary>
''' The first and last enum values bound every loop over the columns in this class.
''' </summary>
Public ReadOnly Property PRIMA_COLONNA() As IndiceColonnaTabellaTrasferimentiPostazioniPerRoom
    Get
        Return IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_ORGANIZZAZIONE
    End Get
End Property
Public ReadOnly Property ULTIMA_COLONNA() As IndiceColonnaTabellaTrasferimentiPostazioniPerRoom
    Get
        Return IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DATA_USCITA
    End Get
End Property


End Class
