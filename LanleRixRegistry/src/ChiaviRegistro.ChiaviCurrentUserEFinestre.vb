' Loads the remote-control entries and exposes per-user settings stored under HKEY_CURRENT_USER,
' namely the auto-update options and the saved positions and sizes of several windows.
' LeggiChiaveCurrentUserGarbeVoControlloRemoto fills the shared array
' ArrayControlliRemoti_internal from a single registry key. It creates the entry objects itself
' when slot 0 is empty, and ControlloRemoto and ControlliRemoti then hand those same objects out.
' The two auto-update properties open the GarbeVo key and its Varie subkey directly, and their
' setters create either key when it is missing. Every window property hands off to
' LeggiValoreDWORD, ScriviValoreDWORD, LeggiValoreBoolean or ScriviValoreBoolean, passing that
' window's subkey, the value name and its default and bounds.
Partial Public Class ChiaviRegistro

    ''' <summary>
    ''' Refreshes indices 0 through 14 of the remote-control array. On each call the objects are
    ''' reused and their text fields are overwritten, not replaced.
    ''' </summary>
    Public Sub LeggiChiaveCurrentUserGarbeVoControlloRemoto()

        Dim CoreKeyGenerale As Microsoft.Win32.RegistryKey

        Dim s As Short

        Dim descrizione As String = ""
        Dim eccezione As Boolean = False
        Dim appo() As Byte

        Dim erroreLettura As Boolean = False

        ' Only slot 0 is tested, so the fifteen objects are created together on the first call.
        ' Later calls keep those instances, so any reference a caller got from ControlliRemoti
        ' still points at the refreshed entries.
        If ArrayControlliRemoti_internal(0) Is Nothing Then
            For s = 0 To 14
                ArrayControlliRemoti_internal(s) = New ModuliComuni.OggettoControlloRemoto
            Next s
        End If

        ' The key is opened read-only. When it does not exist the result is Nothing, and the final
        ' Else branch blanks every entry instead.
        CoreKeyGenerale = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(REGISTRY_PATH_CURRENT_USER_SOFTWARE_GARBEVO_REMOTE_CONTROL, False)

        If CoreKeyGenerale IsNot Nothing Then

            For s = 0 To 14

                ' The flag is reset on every pass, so a failed title read blanks only its own slot
                ' and does not affect the slots after it.
                eccezione = False
                Try
                    ' Each value name is the prefix followed by the index without padding, so slot
                    ' 7 reads prefix & "7". A value that is missing comes back as Nothing, which
                    ' Trim turns into "", and that triggers the padded fallback.
                    ArrayControlliRemoti_internal(s).TitoloControllo = CType(CoreKeyGenerale.GetValue(REGISTRY_VALUE_TITOLO & s), String)
                    If Trim(ArrayControlliRemoti_internal(s).TitoloControllo) = "" Then 'softlink
                        ' Right("000" & s, 3) gives a three-digit name. For s = 7 it gives "007",
                        ' and for s = 12 it cuts "00012" down to "012". Both spellings of the name
                        ' are accepted, and the unpadded one wins when it is not blank.
                        ArrayControlliRemoti_internal(s).TitoloControllo = CType(CoreKeyGenerale.GetValue(REGISTRY_VALUE_TITOLO & Right("000" & s, 3)), String)
                    End If
                Catch ex As Exception
                    ' A failure reading the title, such as a stored value that cannot be converted
                    ' to String, sends the whole slot to the Else branch, where all four text
                    ' fields are cleared.
                    eccezione = True
                End Try

                If eccezione = False Then

                    ' These three reads use the same pattern, unpadded name first and then padded,
                    ' but they sit outside any Try. A conversion error here therefore leaves the
                    ' method instead of being absorbed per slot.
                    ArrayControlliRemoti_internal(s).PercorsoEseguibile = CType(CoreKeyGenerale.GetValue(REGISTRY_VALUE_PATH & s), String)
                    If Trim(ArrayControlliRemoti_internal(s).PercorsoEseguibile) = "" Then   'softlink
                        ArrayControlliRemoti_internal(s).PercorsoEseguibile = CType(CoreKeyGenerale.GetValue(REGISTRY_VALUE_PATH & Right("000" & s, 3)), String)
                    End If

                    ArrayControlliRemoti_internal(s).StringaParametri = CType(CoreKeyGenerale.GetValue(REGISTRY_VALUE_STRINGAPARAMETRI & s), String)
                    If Trim(ArrayControlliRemoti_internal(s).StringaParametri) = "" Then   'softlink
                        ArrayControlliRemoti_internal(s).StringaParametri = CType(CoreKeyGenerale.GetValue(REGISTRY_VALUE_STRINGAPARAMETRI & Right("000" & s, 3)), String)
                    End If

                    ArrayControlliRemoti_internal(s).StringaParametriSendKeys = CType(CoreKeyGenerale.GetValue(REGISTRY_VALUE_STRINGAPARAMETRISENDKEYS & s), String)
                    If Trim(ArrayControlliRemoti_internal(s).StringaParametriSendKeys) = "" Then   'softlink
                        ArrayControlliRemoti_internal(s).StringaParametriSendKeys = CType(CoreKeyGenerale.GetValue(REGISTRY_VALUE_STRINGAPARAMETRISENDKEYS & Right("000" & s, 3)), String)
                    End If

                    ' Reset for each slot, so a missing icon string for one index does not force
                    ' the binary fallback for the next.
                    erroreLettura = False
                    Try
                        ' The icon string is looked up only under the three-digit padded name. A
                        ' value that is present overrides the binary icon, which is then not read
                        ' at all.
                        descrizione = CType(CoreKeyGenerale.GetValue(REGISTRY_VALUE_ICONASTRINGA & Right("000" & s, 3)), String)
                        If descrizione IsNot Nothing Then
                            ArrayControlliRemoti_internal(s).ImmagineStringa = descrizione
                        Else
                            ' A missing value gives Nothing, not an exception, so that case must
                            ' set the flag explicitly to reach the binary fallback.
                            erroreLettura = True
                        End If
                    Catch ex As Exception
                        erroreLettura = True
                    End Try

                    ' The binary icon is looked up only under the unpadded name, the opposite
                    ' convention from the string icon above. Any failure is swallowed and the
                    ' slot's image is left as it was.
                    If erroreLettura = True Then
                        Try
                            appo = CType(CoreKeyGenerale.GetValue(REGISTRY_VALUE_ICONA & s), Byte())
                            Dim Immagine As New System.IO.MemoryStream
                            Immagine.Write(appo, 0, appo.Length)
                            ' The bytes are written into the MemoryStream held by the entry
                            ' object, starting at that stream's current position.
                            ArrayControlliRemoti_internal(s).ImmagineMemoryStream.Write(appo, 0, appo.Length)
                        Catch ex As Exception

                        End Try

                    End If

                Else

                    ' Only the four text fields are blanked. The image string and the image stream
                    ' keep whatever an earlier call left in them.
                    ArrayControlliRemoti_internal(s).TitoloControllo = ""
                    ArrayControlliRemoti_internal(s).PercorsoEseguibile = ""
                    ArrayControlliRemoti_internal(s).StringaParametri = ""
                    ArrayControlliRemoti_internal(s).StringaParametriSendKeys = ""

                End If

            Next s

            ' The key is closed once, after all fifteen slots have been read, because every slot
            ' reads from the same open handle.
            CoreKeyGenerale.Close()

        Else

            ' The key is missing here, so every slot is blanked. The entries already exist because
            ' of the creation block at the start of the method.
            For s = 0 To 14
                ArrayControlliRemoti_internal(s).TitoloControllo = ""
                ArrayControlliRemoti_internal(s).PercorsoEseguibile = ""
                ArrayControlliRemoti_internal(s).StringaParametri = ""
                ArrayControlliRemoti_internal(s).StringaParametriSendKeys = ""
            Next s

        End If

    End Sub

#Region "varie chiavi CU"

    'NOTA BENE!!
    '--> variante chiave in CU
    '-->  \Software\GarbeVo|

    '--> variante chiave in CU
    '-->  \Software\GarbeVo\Varie|

    Public ReadOnly Property NumeroControlliRemoti() As Integer
        Get
            ' Reports the constant, not the length of the array. Callers iterating with it get the
            ' same bound that ControlloRemoto checks against.
            Return NUMERO_CONTROLLI_REMOTI
        End Get
    End Property

    Public ReadOnly Property ControlloRemoto(i As Integer) As ModuliComuni.OggettoControlloRemoto
        Get
            ' Any index outside 0 to NUMERO_CONTROLLI_REMOTI - 1 returns Nothing rather than
            ' throwing, so callers must test the result before using it.
            If (i >= 0) And (i < NUMERO_CONTROLLI_REMOTI) Then
                Return Me.ArrayControlliRemoti_internal(i)
            Else
                Return Nothing
            End If

        End Get

    End Property

    Public ReadOnly Property ControlliRemoti() As ModuliComuni.OggettoControlloRemoto()
        Get
            ' Returns the array reference the class itself holds, so changes a caller makes to
            ' elements are seen by this class and by later reads.
            Return Me.ArrayControlliRemoti_internal
        End Get

    End Property

    '<summary>
    ' REGISTRY_KEY_CU_VARIE
    ' REGISTRY_VALUE_ESEGUI_AUTOUPDATE_IN_AVVIO
    ' 1 --> verifichiamo automaticamente se esiste un update della applicazione
    '</summary>
    Public Property EseguiAutoUpdateInAvvio() As Boolean
        Get
            ' The two defaults differ on purpose. If the GarbeVo or Varie key is missing the
            ' result stays False, but if the key exists and lacks the value, GetValue's default of
            ' 1 makes it True.
            Dim ret As Boolean = False
            Dim retDatoInt As Integer = 1
            Dim reg1 As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
            Dim reg2 As Microsoft.Win32.RegistryKey = reg1.OpenSubKey(REGISTRY_PATH_CURRENT_USER_SOFTWARE_GARBEVO, False)
            Dim reg3 As Microsoft.Win32.RegistryKey = If(reg2 Is Nothing, Nothing, reg2.OpenSubKey(REGISTRY_KEY_CU_VARIE, False))
            If reg2 Is Nothing = False Then
                If reg3 Is Nothing = False Then
                    Try
                        ' A stored value that cannot be converted to Integer falls back to 1, so
                        ' corrupt data also turns the check on.
                        retDatoInt = CType(reg3.GetValue(REGISTRY_VALUE_ESEGUI_AUTOUPDATE_IN_AVVIO, 1), Integer)
                    Catch ex As Exception
                        retDatoInt = 1
                    End Try
                    ' Only an exact 0 means off. Any other number, for example 5 or -1, reads as
                    ' True.
                    If retDatoInt = 0 Then
                        ret = False
                    Else
                        ret = True
                    End If
                    ' Subkeys are closed innermost first, and each is closed only inside the
                    ' branch where it was opened.
                    reg3.Close()
                End If
                reg2.Close()
            End If
            reg1.Close()
            Return ret
        End Get
        Set
            ' The chiuso flag records that a key could not be created. Once it is set, the later
            ' steps are skipped and nothing is written.
            Dim chiuso As Boolean = False
            Dim reg1 As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
            ' Opened writable, because SetValue on a key opened read-only would fail.
            Dim reg2 As Microsoft.Win32.RegistryKey = reg1.OpenSubKey(REGISTRY_PATH_CURRENT_USER_SOFTWARE_GARBEVO, True)
            If reg2 Is Nothing = True Then
                'la chiave non esiste
                'La creo!
                Try
                    ' CreateSubKey creates the full path when needed and returns the opened key.
                    reg2 = reg1.CreateSubKey(REGISTRY_PATH_CURRENT_USER_SOFTWARE_GARBEVO)
                Catch ex As Exception
                    chiuso = True
                End Try
            End If
            If chiuso = False Then
                ' The Varie subkey is opened writable under the GarbeVo key, and is created below
                ' when absent.
                Dim reg3 As Microsoft.Win32.RegistryKey = reg2.OpenSubKey(REGISTRY_KEY_CU_VARIE, True)
                If reg3 Is Nothing = True Then
                    'la chiave non esiste
                    'La creo!
                    Try
                        reg3 = reg2.CreateSubKey(REGISTRY_KEY_CU_VARIE)
                    Catch ex As Exception
                        chiuso = True
                    End Try
                End If
                If chiuso = False Then
                    ' The Boolean is stored with the DWord kind, so True is written as 1 and False
                    ' as 0. The getter maps these back by treating zero as False.
                    reg3.SetValue(REGISTRY_VALUE_ESEGUI_AUTOUPDATE_IN_AVVIO, value, Microsoft.Win32.RegistryValueKind.DWord)
                    reg3.Close()
                End If
                ' The GarbeVo key is closed whether or not the write succeeded, as long as it was
                ' opened or created.
                reg2.Close()
            End If
            reg1.Close()
        End Set
    End Property

    '<summary>
    ' REGISTRY_KEY_CU_VARIE
    ' REGISTRY_VALUE_ULTIMA_FASE_AUTOUPDATE_ESEGUITA
    ' ultima fase/azione eseguita per fare il check/download/install della applicazione
    '</summary>
    Public Property UltimaFaseAutoUpdateEseguita() As UltimaAzioneUpdate
        Get
            ' NESSUNA_AZIONE is what is returned when either key is missing or the read throws.
            Dim ret As UltimaAzioneUpdate = UltimaAzioneUpdate.NESSUNA_AZIONE
            Dim retDatoInt As Integer
            Dim reg1 As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
            Dim reg2 As Microsoft.Win32.RegistryKey = reg1.OpenSubKey(REGISTRY_PATH_CURRENT_USER_SOFTWARE_GARBEVO, False)
            Dim reg3 As Microsoft.Win32.RegistryKey = If(reg2 Is Nothing, Nothing, reg2.OpenSubKey(REGISTRY_KEY_CU_VARIE, False))
            If reg2 Is Nothing = False Then
                If reg3 Is Nothing = False Then
                    Try
                        ' With no default given, a missing value comes back as Nothing, and CType
                        ' turns that into 0. A missing value therefore yields whichever member of
                        ' UltimaAzioneUpdate has the value 0.
                        retDatoInt = CType(reg3.GetValue(REGISTRY_VALUE_ULTIMA_FASE_AUTOUPDATE_ESEGUITA), Integer)
                    Catch ex As Exception
                        retDatoInt = UltimaAzioneUpdate.NESSUNA_AZIONE
                    End Try
                    ' The cast does not check the number. A stored integer that matches no member
                    ' passes through unchanged as an undefined enum value.
                    ret = CType(retDatoInt, UltimaAzioneUpdate)
                    reg3.Close()
                End If
                reg2.Close()
            End If
            reg1.Close()
            Return ret
        End Get
        Set
            Dim chiuso As Boolean = False
            Dim reg1 As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
            Dim reg2 As Microsoft.Win32.RegistryKey = reg1.OpenSubKey(REGISTRY_PATH_CURRENT_USER_SOFTWARE_GARBEVO, True)
            If reg2 Is Nothing = True Then
                'la chiave non esiste
                'La creo!
                Try
                    reg2 = reg1.CreateSubKey(REGISTRY_PATH_CURRENT_USER_SOFTWARE_GARBEVO)
                Catch ex As Exception
                    chiuso = True
                End Try
            End If
            If chiuso = False Then
                Dim reg3 As Microsoft.Win32.RegistryKey = reg2.OpenSubKey(REGISTRY_KEY_CU_VARIE, True)
                If reg3 Is Nothing = True Then
                    'la chiave non esiste
                    'La creo!
                    Try
                        ' Creation mirrors the auto-update setter. A failure here sets chiuso and
                        ' skips the write, but the GarbeVo key is still closed.
                        reg3 = reg2.CreateSubKey(REGISTRY_KEY_CU_VARIE)
                    Catch ex As Exception
                        chiuso = True
                    End Try
                End If
                If chiuso = False Then
                    ' The enum is written as its underlying integer in a DWORD, which is the same
                    ' form the getter converts back.
                    reg3.SetValue(REGISTRY_VALUE_ULTIMA_FASE_AUTOUPDATE_ESEGUITA, CType(value, Integer), Microsoft.Win32.RegistryValueKind.DWord)
                    reg3.Close()
                End If
                reg2.Close()
            End If
            reg1.Close()
        End Set
    End Property

#End Region


#Region "finestra finestraMDI_Main"
    ''' <summary>
    ''' All main-window values share the same two-level subkey and differ only by value name. The
    ''' read passes its default and bounds, and the write passes only the bounds.
    ''' </summary>
    Public Property FinestraMDIMain_Top As Integer
        Get
            Return LeggiValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_DIMENSIONEFINESTRE, REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_MDIMAIN, REGISTRY_VALUE_FORM_TOP, REGISTRY_VALUE_FINESTRA_MDIMAIN_TOP_DEFAULT, REGISTRY_VALUE_FINESTRA_MDIMAIN_TOP_MINVALUE, REGISTRY_VALUE_FINESTRA_MDIMAIN_TOP_MAXVALUE)
        End Get
        Set
            ScriviValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_DIMENSIONEFINESTRE, REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_MDIMAIN, REGISTRY_VALUE_FORM_TOP, REGISTRY_VALUE_FINESTRA_MDIMAIN_TOP_MINVALUE, REGISTRY_VALUE_FINESTRA_MDIMAIN_TOP_MAXVALUE, value)

        End Set
    End Property

    ''' <summary>
    ''' Left follows the same pattern as Top, with its own default and bounds constants.
    ''' </summary>
    Public Property FinestraMDIMain_Left As Integer
        Get
            Return LeggiValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_DIMENSIONEFINESTRE, REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_MDIMAIN, REGISTRY_VALUE_FORM_LEFT, REGISTRY_VALUE_FINESTRA_MDIMAIN_LEFT_DEFAULT, REGISTRY_VALUE_FINESTRA_MDIMAIN_LEFT_MINVALUE, REGISTRY_VALUE_FINESTRA_MDIMAIN_LEFT_MAXVALUE)
        End Get
        Set
            ScriviValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_DIMENSIONEFINESTRE, REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_MDIMAIN, REGISTRY_VALUE_FORM_LEFT, REGISTRY_VALUE_FINESTRA_MDIMAIN_LEFT_MINVALUE, REGISTRY_VALUE_FINESTRA_MDIMAIN_LEFT_MAXVALUE, value)

        End Set
    End Property

    ''' <summary>
    ''' Maximized is stored as a Boolean under the same main-window subkey, with its own default
    ''' used when the value is absent.
    ''' </summary>
    Public Property FinestraMDIMain_Maximized As Boolean
        Get
            Return LeggiValoreBoolean(REGISTRY_KEY_CU_DIMENSIONEFINESTRE, REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_MDIMAIN, REGISTRY_VALUE_FORM_MAXIMIZED, REGISTRY_VALUE_FINESTRA_MDIMAIN_MAXIMIZED_DEFAULT)
        End Get
        Set
            ScriviValoreBoolean(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_DIMENSIONEFINESTRE, REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_MDIMAIN, REGISTRY_VALUE_FORM_MAXIMIZED, value)

        End Set
    End Property

    ''' <summary>
    ''' Width and Height use the shared form value names, so the stampa window reuses the same names
    ''' under its own subkey without conflict.
    ''' </summary>
    Public Property FinestraMDIMain_Width As Integer
        Get
            Return LeggiValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_DIMENSIONEFINESTRE, REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_MDIMAIN, REGISTRY_VALUE_FORM_WIDTH, REGISTRY_VALUE_FINESTRA_MDIMAIN_WIDTH_DEFAULT, REGISTRY_VALUE_FINESTRA_MDIMAIN_WIDTH_MINVALUE, REGISTRY_VALUE_FINESTRA_MDIMAIN_WIDTH_MAXVALUE)
        End Get
        Set
            ScriviValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_DIMENSIONEFINESTRE, REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_MDIMAIN, REGISTRY_VALUE_FORM_WIDTH, REGISTRY_VALUE_FINESTRA_MDIMAIN_WIDTH_MINVALUE, REGISTRY_VALUE_FINESTRA_MDIMAIN_WIDTH_MAXVALUE, value)

        End Set
    End Property

    Public Property FinestraMDIMain_Height As Integer
        Get
            Return LeggiValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_DIMENSIONEFINESTRE, REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_MDIMAIN, REGISTRY_VALUE_FORM_HEIGHT, REGISTRY_VALUE_FINESTRA_MDIMAIN_HEIGHT_DEFAULT, REGISTRY_VALUE_FINESTRA_MDIMAIN_HEIGHT_MINVALUE, REGISTRY_VALUE_FINESTRA_MDIMAIN_HEIGHT_MAXVALUE)
        End Get
        Set
            ScriviValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_DIMENSIONEFINESTRE, REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_MDIMAIN, REGISTRY_VALUE_FORM_HEIGHT, REGISTRY_VALUE_FINESTRA_MDIMAIN_HEIGHT_MINVALUE, REGISTRY_VALUE_FINESTRA_MDIMAIN_HEIGHT_MAXVALUE, value)

        End Set
    End Property

    ''' <summary>
    ''' The asset width is a separate value in the main-window subkey, with its own default and
    ''' bounds.
    ''' </summary>
    Public Property FinestraMDIMain_Asset_Width As Integer
        Get
            Return LeggiValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_DIMENSIONEFINESTRE, REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_MDIMAIN, REGISTRY_VALUE_ASSET_WIDTH, REGISTRY_VALUE_FINESTRA_MDIMAIN_ASSET_WIDTH_DEFAULT, REGISTRY_VALUE_FINESTRA_MDIMAIN_ASSET_WIDTH_MINVALUE, REGISTRY_VALUE_FINESTRA_MDIMAIN_ASSET_WIDTH_MAXVALUE)
        End Get
        Set
            ScriviValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_DIMENSIONEFINESTRE, REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_MDIMAIN, REGISTRY_VALUE_ASSET_WIDTH, REGISTRY_VALUE_FINESTRA_MDIMAIN_ASSET_WIDTH_MINVALUE, REGISTRY_VALUE_FINESTRA_MDIMAIN_ASSET_WIDTH_MAXVALUE, value)

        End Set
    End Property

    ''' <summary>
    ''' Returns the constant default directly with no registry access, so it stays the same whatever
    ''' is stored.
    ''' </summary>
    Public ReadOnly Property FinestraMDIMain_Asset_Width_Default() As Integer
        Get
            Return REGISTRY_VALUE_FINESTRA_MDIMAIN_ASSET_WIDTH_DEFAULT

        End Get
    End Property

    ''' <summary>
    ''' Asset visibility is a Boolean stored beside the asset width in the main-window subkey.
    ''' </summary>
    Public Property FinestraMDIMain_Asset_Visible As Boolean
        Get
            Return LeggiValoreBoolean(REGISTRY_KEY_CU_DIMENSIONEFINESTRE, REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_MDIMAIN, REGISTRY_VALUE_ASSET_VISIBLE, REGISTRY_VALUE_FINESTRA_MDIMAIN_ASSET_VISIBLE_DEFAULT)
        End Get
        Set
            ScriviValoreBoolean(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_DIMENSIONEFINESTRE, REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_MDIMAIN, REGISTRY_VALUE_ASSET_VISIBLE, value)

        End Set
    End Property

#End Region


#Region "finestra stampa"
    ''' <summary>
    ''' The stampa window uses the shared top, left, width and height value names under its own
    ''' subkey, with its own default and bounds constants.
    ''' </summary>
    Public Property FinestraStampa_Top As Integer
        Get
            Return LeggiValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_DIMENSIONEFINESTRE, REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_STAMPA, REGISTRY_VALUE_FORM_TOP, REGISTRY_VALUE_FINESTRA_STAMPA_TOP_DEFAULT, REGISTRY_VALUE_FINESTRA_STAMPA_TOP_MINVALUE, REGISTRY_VALUE_FINESTRA_STAMPA_TOP_MAXVALUE)
        End Get
        Set
            ScriviValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_DIMENSIONEFINESTRE, REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_STAMPA, REGISTRY_VALUE_FORM_TOP, REGISTRY_VALUE_FINESTRA_STAMPA_TOP_MINVALUE, REGISTRY_VALUE_FINESTRA_STAMPA_TOP_MAXVALUE, value)

        End Set
    End Property

    ''' <summary>
    ''' Left for the stampa window, with the same read-with-default, write-with-bounds pair as Top.
    ''' </summary>
    Public Property FinestraStampa_Left As Integer
        Get
            Return LeggiValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_DIMENSIONEFINESTRE, REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_STAMPA, REGISTRY_VALUE_FORM_LEFT, REGISTRY_VALUE_FINESTRA_STAMPA_LEFT_DEFAULT, REGISTRY_VALUE_FINESTRA_STAMPA_LEFT_MINVALUE, REGISTRY_VALUE_FINESTRA_STAMPA_LEFT_MAXVALUE)
        End Get
        Set
            ScriviValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_DIMENSIONEFINESTRE, REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_STAMPA, REGISTRY_VALUE_FORM_LEFT, REGISTRY_VALUE_FINESTRA_STAMPA_LEFT_MINVALUE, REGISTRY_VALUE_FINESTRA_STAMPA_LEFT_MAXVALUE, value)

        End Set
    End Property

    ''' <summary>
    ''' Width for the stampa window. Note the constant naming pattern, with _DEFAULT and _MINVALUE
    ''' at the end.
    ''' </summary>
    Public Property FinestraStampa_Width As Integer
        Get
            Return LeggiValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_DIMENSIONEFINESTRE, REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_STAMPA, REGISTRY_VALUE_FORM_WIDTH, REGISTRY_VALUE_FINESTRA_STAMPA_WIDTH_DEFAULT, REGISTRY_VALUE_FINESTRA_STAMPA_WIDTH_MINVALUE, REGISTRY_VALUE_FINESTRA_STAMPA_WIDTH_MAXVALUE)
        End Get
        Set
            ScriviValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_DIMENSIONEFINESTRE, REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_STAMPA, REGISTRY_VALUE_FORM_WIDTH, REGISTRY_VALUE_FINESTRA_STAMPA_WIDTH_MINVALUE, REGISTRY_VALUE_FINESTRA_STAMPA_WIDTH_MAXVALUE, value)

        End Set
    End Property

    ''' <summary>
    ''' Height for the stampa window, stored in the same subkey as its position and width.
    ''' </summary>
    Public Property FinestraStampa_Height As Integer
        Get
            Return LeggiValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_DIMENSIONEFINESTRE, REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_STAMPA, REGISTRY_VALUE_FORM_HEIGHT, REGISTRY_VALUE_FINESTRA_STAMPA_HEIGHT_DEFAULT, REGISTRY_VALUE_FINESTRA_STAMPA_HEIGHT_MINVALUE, REGISTRY_VALUE_FINESTRA_STAMPA_HEIGHT_MAXVALUE)
        End Get
        Set
            ScriviValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_DIMENSIONEFINESTRE, REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_STAMPA, REGISTRY_VALUE_FORM_HEIGHT, REGISTRY_VALUE_FINESTRA_STAMPA_HEIGHT_MINVALUE, REGISTRY_VALUE_FINESTRA_STAMPA_HEIGHT_MAXVALUE, value)

        End Set
    End Property

#End Region

#Region "finestra assegna chiamata"
    ''' <summary>
    ''' Only width and height are kept for this window. Its constants use a different naming
    ''' pattern, REGISTRY_DEFAULT_VALUE_ and REGISTRY_MIN_VALUE_ first, so a search for _DEFAULT
    ''' alone will not find them.
    ''' </summary>
    Public Property FinestraAssegnaChiamata_Width As Integer
        Get
            Return LeggiValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_DIMENSIONEFINESTRE, REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_ASSEGNA_CHIAMATA, REGISTRY_VALUE_FORM_WIDTH, REGISTRY_DEFAULT_VALUE_FINESTRA_ASSEGNA_CHIAMATA_WIDTH, REGISTRY_MIN_VALUE_FINESTRA_ASSEGNA_CHIAMATA_WIDTH, REGISTRY_MAX_VALUE_FINESTRA_ASSEGNA_CHIAMATA_WIDTH)
        End Get
        Set
            ScriviValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_DIMENSIONEFINESTRE, REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_ASSEGNA_CHIAMATA, REGISTRY_VALUE_FORM_WIDTH, REGISTRY_MIN_VALUE_FINESTRA_ASSEGNA_CHIAMATA_WIDTH, REGISTRY_MAX_VALUE_FINESTRA_ASSEGNA_CHIAMATA_WIDTH, value)

        End Set
    End Property

    ''' <summary>
    ''' Height for the assegna chiamata window, paired with the width above under the same subkey.
    ''' </summary>
    Public Property FinestraAssegnaChiamata_Height As Integer
        Get
            Return LeggiValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_DIMENSIONEFINESTRE, REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_ASSEGNA_CHIAMATA, REGISTRY_VALUE_FORM_HEIGHT, REGISTRY_DEFAULT_VALUE_FINESTRA_ASSEGNA_CHIAMATA_HEIGHT, REGISTRY_MIN_VALUE_FINESTRA_ASSEGNA_CHIAMATA_HEIGHT, REGISTRY_MAX_VALUE_FINESTRA_ASSEGNA_CHIAMATA_HEIGHT)
        End Get
        Set
            ScriviValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_DIMENSIONEFINESTRE, REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_ASSEGNA_CHIAMATA, REGISTRY_VALUE_FORM_HEIGHT, REGISTRY_MIN_VALUE_FINESTRA_ASSEGNA_CHIAMATA_HEIGHT, REGISTRY_MAX_VALUE_FINESTRA_ASSEGNA_CHIAMATA_HEIGHT, value)

        End Set
    End Property

#End Region


#Region "finestra bozza piano operativo"
    ''' <summary>
    ''' Only size is kept for this window, not position, under its own subkey inside the
    ''' dimensionefinestre key.
    ''' </summary>
    Public Property FinestraBozzaPianoOperativo_Width As Integer
        Get
            Return LeggiValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_DIMENSIONEFINESTRE, REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_BOZZA_PIANO_OPERATIVO, REGISTRY_VALUE_FORM_WIDTH, REGISTRY_DEFAULT_VALUE_FINESTRA_BOZZA_PIANO_OPERATIVO_WIDTH, REGISTRY_MIN_VALUE_FINESTRA_BOZZA_PIANO_OPERATIVO_WIDTH, REGISTRY_MAX_VALUE_FINESTRA_BOZZA_PIANO_OPERATIVO_WIDTH)
        End Get
        Set
            ScriviValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_DIMENSIONEFINESTRE, REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_BOZZA_PIANO_OPERATIVO, REGISTRY_VALUE_FORM_WIDTH, REGISTRY_MIN_VALUE_FINESTRA_BOZZA_PIANO_OPERATIVO_WIDTH, REGISTRY_MAX_VALUE_FINESTRA_BOZZA_PIANO_OPERATIVO_WIDTH, value)

        End Set
    End Property

    ''' <summary>
    ''' Height for the bozza piano operativo window, following the same pattern as its width, with
    ''' read-time default and bounds passed to the helpers.
    ''' </summary>
    Public Property FinestraBozzaPianoOperativo_Height As Integer
        Get
            Return LeggiValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_DIMENSIONEFINESTRE, REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_BOZZA_PIANO_OPERATIVO, REGISTRY_VALUE_FORM_HEIGHT, REGISTRY_DEFAULT_VALUE_FINESTRA_BOZZA_PIANO_OPERATIVO_HEIGHT, REGISTRY_MIN_VALUE_FINESTRA_BOZZA_PIANO_OPERATIVO_HEIGHT, REGISTRY_MAX_VALUE_FINESTRA_BOZZA_PIANO_OPERATIVO_HEIGHT)
        End Get
        Set
            ScriviValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_DIMENSIONEFINESTRE, REGISTRY_KEY_CU_DIMENSIONEFINESTRE_FINESTRA_BOZZA_PIANO_OPERATIVO, REGISTRY_VALUE_FORM_HEIGHT, REGISTRY_MIN_VALUE_FINESTRA_BOZZA_PIANO_OPERATIVO_HEIGHT, REGISTRY_MAX_VALUE_FINESTRA_BOZZA_PIANO_OPERATIVO_HEIGHT, value)
        End Set
    End Property

#End Region


End Class
