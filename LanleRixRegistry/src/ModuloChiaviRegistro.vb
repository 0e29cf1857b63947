' Reads and writes single values under the application's registry branch,
' HKLM\Software\WOW6432Node\GarbeVo or HKCU\Software\GarbeVo, by walking a base key, a main key
' and an optional subkey, each opened and closed within one call. Readers return a caller default
' whenever a level or the value is missing or the stored data will not convert. Writers open each
' level writable and create the main key and subkey when absent, then make a single SetValue, so
' no setup call is needed first. Under HKCU every method here creates the base key when it is
' missing, even when only reading, while the HKLM base key is never created. Integer writers clamp
' to a caller range before storing, the unsigned methods go through UnionInt32, and the ChiaveBase
' writers swallow SetValue errors where the OLD_ writers let them reach the caller.
Imports Microsoft.Win32

Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures


''' <summary>
''' The path fields below are Friend variables rather than Const, so any code in the assembly can
''' reassign them, and every later call here then opens the new path.
''' </summary>
Module ModuloChiaviRegistro

#Region "Costanti"

    ' Path complessivi di registro necessari
    Friend REGISTRY_KEY_CU_GRAFICI As String = "Grafici"


    ''' <summary>
    ''' Names the WOW6432Node subtree explicitly, which on 64-bit Windows holds the 32-bit view of
    ''' HKLM\Software. The LOCAL_MACHINE branch of each ChiaveBase method opens this path as its
    ''' base key.
    ''' </summary>
    Friend REGISTRY_PATH_LOCAL_MACHINE_SOFTWARE_GARBEVO As String = "Software\WOW6432Node\GarbeVo"
    ''' <summary>
    ''' Base key for the CURRENT_USER branches and for the methods that work under HKCU only. All of
    ''' them open it directly under Registry.CurrentUser and create it when it is missing.
    ''' </summary>
    Friend REGISTRY_PATH_CURRENT_USER_SOFTWARE_GARBEVO As String = "Software\GarbeVo"
    Friend REGISTRY_KEY_CU_GARBEVO As String = "GarbeVo"

    ''' <summary>
    ''' Holds a path relative to the CurrentUser root, unlike the PosizioneChiavePrincipale
    ''' arguments below, which are relative to the base key.
    ''' </summary>
    Friend REGISTRY_PATH_CURRENT_USER_SOFTWARE_GARBEVO_REMOTE_CONTROL As String = "Software\GarbeVo\RemoteControl"

#End Region

#Region "Funzioni aventi per scopo quello di lavorare coi valori di registro"

    ''' <summary>
    ''' Returns the named value from base\PosizioneChiavePrincipale\PosizioneSottochiave as a
    ''' string. It returns ValoreDefault when any level is missing, the name is absent or the read
    ''' fails. Keys are opened read-only and closed on the way out.
    ''' </summary>
    Friend Function LeggiValoreSTRINGZ(ByVal ChiaveBase As TipoChiave, ByVal PosizioneChiavePrincipale As String, ByVal PosizioneSottochiave As String, ByVal NomeValore As String, ByVal ValoreDefault As String) As String

        'Valore di ritorno da assegnare ed ottenere:
        Dim RET_Value As String = ValoreDefault

        'Gestione della chiave di base richiesta:
        Dim BaseKey As Microsoft.Win32.RegistryKey = Nothing
        Select Case ChiaveBase
            Case TipoChiave.LOCAL_MACHINE

                ' This open is not inside Try, so an access error reaches the caller. A missing
                ' HKLM base leaves BaseKey as Nothing and the call returns ValoreDefault without
                ' creating anything or showing a message.
                BaseKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(REGISTRY_PATH_LOCAL_MACHINE_SOFTWARE_GARBEVO, False)
                'Registry.LocalMachine = SOLO LETTURA

            Case TipoChiave.CURRENT_USER

                BaseKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(REGISTRY_PATH_CURRENT_USER_SOFTWARE_GARBEVO, False)
                ' Registry.CurrentUser = SERVE A SCRIVERE
                ' CurrentUser.OpenSubKey Restituisce la chiave di registro specificata per la lettura, non modificabile

                If BaseKey Is Nothing Then

                    Try
                        ' Creating the base key during a read means a first read by a new user
                        ' leaves an empty HKCU\Software\GarbeVo behind. If creation fails, the
                        ' message is shown, BaseKey stays Nothing and ValoreDefault is returned.
                        BaseKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(REGISTRY_PATH_CURRENT_USER_SOFTWARE_GARBEVO)

                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

                    End Try

                End If
        End Select

        If BaseKey IsNot Nothing Then
            ' The main key is never created while reading, so a missing one simply gives
            ' ValoreDefault.
            Dim GarbeVoKey As Microsoft.Win32.RegistryKey = BaseKey.OpenSubKey(PosizioneChiavePrincipale, False)


            If GarbeVoKey IsNot Nothing Then

                Dim SubK As Microsoft.Win32.RegistryKey

                ' A blank or all-space subkey name means the value lives directly in the main key.
                ' SubK and GarbeVoKey are then the same object.
                If PosizioneSottochiave.Trim <> "" Then
                    SubK = GarbeVoKey.OpenSubKey(PosizioneSottochiave, False)
                Else
                    SubK = GarbeVoKey
                End If

                If SubK IsNot Nothing Then

                    ' GetValueNames returns a String array and Contains is the LINQ match with the
                    ' default string comparer, which is case-sensitive. A name that differs from
                    ' the stored one only in letter case therefore falls through to ValoreDefault.
                    If SubK.GetValueNames.Contains(NomeValore) Then

                        Try
                            ' GetValue returns Object and this assignment converts it late-bound
                            ' to String. A DWORD 5 becomes "5", while data that cannot convert,
                            ' such as a multi-string array, throws and yields ValoreDefault.
                            RET_Value = SubK.GetValue(NomeValore)
                        Catch ex As Exception
                            RET_Value = ValoreDefault
                        End Try


                    Else
                        RET_Value = ValoreDefault
                    End If

                    ' When the subkey name was blank, SubK is GarbeVoKey, so this Close and the
                    ' one below act on the same object.
                    SubK.Close()
                Else
                    RET_Value = ValoreDefault
                End If

                GarbeVoKey.Close()
            Else
                RET_Value = ValoreDefault
            End If

            BaseKey.Close()
        Else
            RET_Value = ValoreDefault
        End If

        Return RET_Value
    End Function

    ''' <summary>
    ''' Stores Valore as a string value and returns nothing, so the caller cannot tell whether the
    ''' write happened. Under LOCAL_MACHINE the base key must already exist; under CURRENT_USER it
    ''' is created when missing.
    ''' </summary>
    Friend Sub ScriviValoreSTRINGZ(ByVal ChiaveBase As TipoChiave, ByVal PosizioneChiavePrincipale As String, ByVal PosizioneSottochiave As String, ByVal NomeValore As String, ByVal Valore As String)

        'Gestione della chiave di base richiesta:
        Dim BaseKey As Microsoft.Win32.RegistryKey = Nothing
        Select Case ChiaveBase
            Case TipoChiave.LOCAL_MACHINE
                Try
                    ' Writable access to HKLM often needs elevation. An exception here is shown in
                    ' the MsgBox and leaves BaseKey as Nothing, so the rest of the write is
                    ' skipped.
                    BaseKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(REGISTRY_PATH_LOCAL_MACHINE_SOFTWARE_GARBEVO, True)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End Try
            Case TipoChiave.CURRENT_USER
                ' Unlike the HKLM branch, this open is not inside Try, so an exception here goes
                ' up to the caller.
                BaseKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(REGISTRY_PATH_CURRENT_USER_SOFTWARE_GARBEVO, True)

                If BaseKey Is Nothing Then

                    Try
                        BaseKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(REGISTRY_PATH_CURRENT_USER_SOFTWARE_GARBEVO)

                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

                    End Try
                End If
        End Select

        ' Se esiste la chiave di base desiderata:
        If BaseKey IsNot Nothing Then

            Dim GarbeVoKey As Microsoft.Win32.RegistryKey = BaseKey.OpenSubKey(PosizioneChiavePrincipale, True)

            If GarbeVoKey Is Nothing Then
                Try
                    ' CreateSubKey returns the new key already writable. A failed create shows the
                    ' message, leaves GarbeVoKey as Nothing and skips the write.
                    GarbeVoKey = BaseKey.CreateSubKey(PosizioneChiavePrincipale)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

                End Try
            End If

            If GarbeVoKey IsNot Nothing Then

                Dim SubK As Microsoft.Win32.RegistryKey
                If PosizioneSottochiave.Trim <> "" Then
                    SubK = GarbeVoKey.OpenSubKey(PosizioneSottochiave, True)
                Else
                    SubK = GarbeVoKey
                End If

                ' With a blank subkey name SubK is already GarbeVoKey and never Nothing.
                ' CreateSubKey is reached only for a named subkey that does not exist yet.
                If SubK Is Nothing Then
                    Try
                        SubK = GarbeVoKey.CreateSubKey(PosizioneSottochiave)

                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

                    End Try
                End If

                If SubK IsNot Nothing Then

                    Try
                        ' Given a String, SetValue stores the string kind. Any failure, including
                        ' a Nothing Valore, is dropped silently, and the keys are still closed
                        ' below.
                        SubK.SetValue(NomeValore, Valore)
                    Catch ex As Exception
                    End Try
                    SubK.Close()
                End If
                GarbeVoKey.Close()
            End If
            BaseKey.Close()
        End If

    End Sub

    ''' <summary>
    ''' Follows the same path and fallback rules as LeggiValoreSTRINGZ, but yields an Integer.
    ''' </summary>
    Friend Function LeggiValoreDWORD(ByVal ChiaveBase As TipoChiave, ByVal PosizioneChiavePrincipale As String, ByVal PosizioneSottochiave As String, ByVal NomeValore As String, ByVal ValoreDefault As Integer, ByVal ValoreMinimo As Integer, ByVal ValoreMassimo As Integer) As Integer

        Dim RET_Value As Integer = ValoreDefault

        'Gestione della chiave di base richiesta:
        Dim BaseKey As Microsoft.Win32.RegistryKey
        ' BaseKey starts as Nothing, so a ChiaveBase outside the two cases goes straight to
        ' ValoreDefault.
        Select Case ChiaveBase
            Case TipoChiave.LOCAL_MACHINE
                ' This read-only open has no Try. An HKLM access error propagates, while a missing
                ' key just gives ValoreDefault.
                BaseKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(REGISTRY_PATH_LOCAL_MACHINE_SOFTWARE_GARBEVO, False)
            Case TipoChiave.CURRENT_USER
                BaseKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(REGISTRY_PATH_CURRENT_USER_SOFTWARE_GARBEVO, False)

                If BaseKey Is Nothing Then

                    Try
                        BaseKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(REGISTRY_PATH_CURRENT_USER_SOFTWARE_GARBEVO)

                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

                    End Try

                End If
        End Select

        If BaseKey IsNot Nothing Then
            Dim GarbeVoKey As Microsoft.Win32.RegistryKey = BaseKey.OpenSubKey(PosizioneChiavePrincipale, False)


            If GarbeVoKey IsNot Nothing Then

                Dim SubK As Microsoft.Win32.RegistryKey
                If PosizioneSottochiave.Trim <> "" Then
                    SubK = GarbeVoKey.OpenSubKey(PosizioneSottochiave, False)
                Else
                    SubK = GarbeVoKey
                End If

                If SubK IsNot Nothing Then

                    If SubK.GetValueNames.Contains(NomeValore) Then

                        Try
                            ' The late-bound conversion to Integer takes a DWORD directly and
                            ' turns a numeric string such as "12" into 12. Text that is not a
                            ' number, or a number too large for Integer, throws and gives
                            ' ValoreDefault.
                            RET_Value = SubK.GetValue(NomeValore)
                        Catch ex As Exception
                            RET_Value = ValoreDefault
                        End Try

                    Else
                        RET_Value = ValoreDefault
                    End If

                    SubK.Close()
                Else
                    RET_Value = ValoreDefault
                End If

                GarbeVoKey.Close()
            Else
                RET_Value = ValoreDefault
            End If

            BaseKey.Close()
        Else
            RET_Value = ValoreDefault

        End If

        Return RET_Value
    End Function

    ''' <summary>
    ''' Clamps Valore into the range ValoreMinimo..ValoreMassimo, then stores it as a DWORD along
    ''' the same open-or-create chain as ScriviValoreSTRINGZ.
    ''' </summary>
    Friend Sub ScriviValoreDWORD(ByVal ChiaveBase As TipoChiave, ByVal PosizioneChiavePrincipale As String, ByVal PosizioneSottochiave As String, ByVal NomeValore As String, ByVal ValoreMinimo As Integer, ByVal ValoreMassimo As Integer, ByVal Valore As Integer)

        Dim BaseKey As Microsoft.Win32.RegistryKey = Nothing

        ' Sicurezze implementate sugli estremi:
        If Valore > ValoreMassimo Then Valore = ValoreMassimo
        ' The maximum is applied before the minimum. In range 0..100, 150 becomes 100 and -5
        ' becomes 0. With crossed bounds min 10 and max 5, a Valore of 7 is first lowered to 5 and
        ' then raised here to 10, so the minimum wins.
        If Valore < ValoreMinimo Then Valore = ValoreMinimo

        'Gestione della chiave di base richiesta:
        Select Case ChiaveBase
            Case TipoChiave.LOCAL_MACHINE
                Try
                    ' The HKLM base is opened writable but never created. A missing or
                    ' inaccessible one makes the whole write a silent no-op or a single message.
                    BaseKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(REGISTRY_PATH_LOCAL_MACHINE_SOFTWARE_GARBEVO, True)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End Try

            Case TipoChiave.CURRENT_USER
                BaseKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(REGISTRY_PATH_CURRENT_USER_SOFTWARE_GARBEVO, True)

                If BaseKey Is Nothing Then

                    Try
                        BaseKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(REGISTRY_PATH_CURRENT_USER_SOFTWARE_GARBEVO)

                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

                    End Try

                End If
        End Select

        If BaseKey IsNot Nothing Then

            ' Opening writable and creating on absence means a write to a new main-key name builds
            ' the whole chain in one call.
            Dim GarbeVoKey As Microsoft.Win32.RegistryKey = BaseKey.OpenSubKey(PosizioneChiavePrincipale, True)


            If GarbeVoKey Is Nothing Then
                Try
                    GarbeVoKey = BaseKey.CreateSubKey(PosizioneChiavePrincipale)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

                End Try
            End If

            If GarbeVoKey IsNot Nothing Then

                Dim SubK As Microsoft.Win32.RegistryKey
                If PosizioneSottochiave.Trim <> "" Then
                    SubK = GarbeVoKey.OpenSubKey(PosizioneSottochiave, True)
                Else
                    SubK = GarbeVoKey
                End If

                If SubK Is Nothing Then
                    Try
                        SubK = GarbeVoKey.CreateSubKey(PosizioneSottochiave)
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

                    End Try
                End If

                If SubK IsNot Nothing Then

                    Try
                        ' An Integer passed without a kind is stored by SetValue as a DWORD.
                        ' Errors are dropped, and the keys are closed regardless.
                        SubK.SetValue(NomeValore, Valore)
                    Catch ex As Exception
                    End Try
                    SubK.Close()
                End If
                GarbeVoKey.Close()
            End If
            BaseKey.Close()
        End If

    End Sub

    ''' <summary>
    ''' Writes an Integer under HKCU\Software\GarbeVo only, with no range clamp. Here BaseKey is the
    ''' CurrentUser root and GarbeVoKey is the application key. Any failed create sets RET_ERROR,
    ''' which makes every later step be skipped.
    ''' </summary>
    Friend Sub OLD_ScriviValoreDWORD(ByVal PosizioneChiavePrincipale As String, ByVal PosizioneSottochiave As String, ByVal NomeValore As String, ByVal Valore As Integer)

        Dim RET_ERROR As Boolean = False

        Dim BaseKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
        ' This open is not inside Try, so an exception opening the application key reaches the
        ' caller.
        Dim GarbeVoKey As Microsoft.Win32.RegistryKey = BaseKey.OpenSubKey(REGISTRY_PATH_CURRENT_USER_SOFTWARE_GARBEVO, True)


        If GarbeVoKey Is Nothing Then
            Try
                GarbeVoKey = BaseKey.CreateSubKey(REGISTRY_PATH_CURRENT_USER_SOFTWARE_GARBEVO)
            Catch ex As Exception
                RET_ERROR = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

            End Try
        End If

        If Not RET_ERROR Then
            Dim ChiavePrincipale As Microsoft.Win32.RegistryKey = GarbeVoKey.OpenSubKey(PosizioneChiavePrincipale, True)

            If ChiavePrincipale Is Nothing Then
                Try
                    ChiavePrincipale = GarbeVoKey.CreateSubKey(PosizioneChiavePrincipale)
                Catch ex As Exception
                    RET_ERROR = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

                End Try
            End If

            If Not RET_ERROR Then
                Dim SubK As Microsoft.Win32.RegistryKey
                If PosizioneSottochiave.Trim <> "" Then
                    SubK = ChiavePrincipale.OpenSubKey(PosizioneSottochiave, True)
                Else
                    SubK = ChiavePrincipale
                End If

                If SubK Is Nothing Then
                    Try
                        SubK = ChiavePrincipale.CreateSubKey(PosizioneSottochiave)
                    Catch ex As Exception
                        RET_ERROR = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

                    End Try
                End If

                If Not RET_ERROR Then
                    ' The call is not wrapped in Try, so a SetValue failure reaches the caller,
                    ' unlike in the ChiaveBase writers.
                    SubK.SetValue(NomeValore, Valore, RegistryValueKind.DWord)
                    SubK.Close()
                End If
                ChiavePrincipale.Close()
            End If
            GarbeVoKey.Close()
        End If
        ' BaseKey is the Registry.CurrentUser root itself, not a subkey this method opened.
        BaseKey.Close()
    End Sub

    ''' <summary>
    ''' Unsigned counterpart of OLD_ScriviValoreDWORD. It clamps in UInteger, then stores the value
    ''' through UnionInt32 under HKCU only.
    ''' </summary>
    Friend Sub OLD_ScriviValoreDWORD_u(ByVal PosizioneChiavePrincipale As String, ByVal PosizioneSottochiave As String, ByVal NomeValore As String, ByVal ValoreMinimo As UInteger, ByVal ValoreMassimo As UInteger, ByVal Valore As UInteger)

        Dim RET_ERROR As Boolean = False
        ' Sicurezze implementate sugli estremi:
        If Valore > ValoreMassimo Then Valore = ValoreMassimo
        ' Both bounds are UInteger, so nothing below zero can arrive. The same max-then-min order
        ' as ScriviValoreDWORD decides the result when the bounds are crossed.
        If Valore < ValoreMinimo Then Valore = ValoreMinimo

        'Gestione della chiave di base richiesta:
        Dim UIntV As New UnionInt32
        ' The clamped value goes in as UIntValue and is written below as IntValue, the member
        ' passed with the DWord kind.
        UIntV.UIntValue = Valore

        Dim BaseKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
        Dim GarbeVoKey As Microsoft.Win32.RegistryKey = BaseKey.OpenSubKey(REGISTRY_PATH_CURRENT_USER_SOFTWARE_GARBEVO, True)

        If GarbeVoKey Is Nothing Then
            Try
                GarbeVoKey = BaseKey.CreateSubKey(REGISTRY_PATH_CURRENT_USER_SOFTWARE_GARBEVO)
            Catch ex As Exception
                RET_ERROR = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

            End Try
        End If

        If Not RET_ERROR Then
            Dim ChiavePrincipale As Microsoft.Win32.RegistryKey = GarbeVoKey.OpenSubKey(PosizioneChiavePrincipale, True)

            If ChiavePrincipale Is Nothing Then

                Try
                    ChiavePrincipale = GarbeVoKey.CreateSubKey(PosizioneChiavePrincipale)
                Catch ex As Exception
                    RET_ERROR = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

                End Try
            End If

            If Not RET_ERROR Then
                Dim SubK As Microsoft.Win32.RegistryKey
                If PosizioneSottochiave.Trim <> "" Then
                    SubK = ChiavePrincipale.OpenSubKey(PosizioneSottochiave, True)
                Else
                    SubK = ChiavePrincipale
                End If

                If SubK Is Nothing Then

                    Try
                        SubK = ChiavePrincipale.CreateSubKey(PosizioneSottochiave)
                    Catch ex As Exception
                        RET_ERROR = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

                    End Try
                End If

                If Not RET_ERROR Then
                    ' As in OLD_ScriviValoreDWORD, a failure here is not caught and reaches the
                    ' caller.
                    SubK.SetValue(NomeValore, UIntV.IntValue, RegistryValueKind.DWord)
                    SubK.Close()
                End If
                ChiavePrincipale.Close()
            End If
            GarbeVoKey.Close()
        End If
        BaseKey.Close()
    End Sub

    ''' <summary>
    ''' Takes the same clamp and UnionInt32 steps as OLD_ScriviValoreDWORD_u, but adds the
    ''' ChiaveBase choice and the open-or-create chain of the other ChiaveBase writers, so a
    ''' SetValue failure is dropped instead of propagating.
    ''' </summary>
    Friend Sub ScriviValoreDWORD_u(ByVal ChiaveBase As TipoChiave, ByVal PosizioneChiavePrincipale As String, ByVal PosizioneSottochiave As String, ByVal NomeValore As String, ByVal ValoreMinimo As UInteger, ByVal ValoreMassimo As UInteger, ByVal Valore As UInteger)

        Dim BaseKey As Microsoft.Win32.RegistryKey = Nothing

        ' Sicurezze implementate sugli estremi:
        If Valore > ValoreMassimo Then Valore = ValoreMassimo
        If Valore < ValoreMinimo Then Valore = ValoreMinimo

        'Gestione della chiave di base richiesta:
        Dim UIntV As New UnionInt32
        ' The value is set up before any key is opened, so the same IntValue is written whichever
        ' base key the Select picks.
        UIntV.UIntValue = Valore

        Select Case ChiaveBase
            Case TipoChiave.LOCAL_MACHINE
                Try
                    BaseKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(REGISTRY_PATH_LOCAL_MACHINE_SOFTWARE_GARBEVO, True)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End Try
            Case TipoChiave.CURRENT_USER
                BaseKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(REGISTRY_PATH_CURRENT_USER_SOFTWARE_GARBEVO, True)

                If BaseKey Is Nothing Then

                    Try
                        BaseKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(REGISTRY_PATH_CURRENT_USER_SOFTWARE_GARBEVO)

                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

                    End Try

                End If
        End Select

        If BaseKey IsNot Nothing Then

            Dim GarbeVoKey As Microsoft.Win32.RegistryKey = BaseKey.OpenSubKey(PosizioneChiavePrincipale, True)


            If GarbeVoKey Is Nothing Then
                Try
                    GarbeVoKey = BaseKey.CreateSubKey(PosizioneChiavePrincipale)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

                End Try
            End If

            If GarbeVoKey IsNot Nothing Then

                Dim SubK As Microsoft.Win32.RegistryKey
                If PosizioneSottochiave.Trim <> "" Then
                    SubK = GarbeVoKey.OpenSubKey(PosizioneSottochiave, True)
                Else
                    SubK = GarbeVoKey
                End If

                If SubK Is Nothing Then

                    Try
                        SubK = GarbeVoKey.CreateSubKey(PosizioneSottochiave)
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

                    End Try
                End If

                If SubK IsNot Nothing Then

                    Try
                        ' An explicit DWord kind with the IntValue member. LeggiValoreDWORD_u
                        ' fills IntValue from the stored DWORD and returns the same UnionInt32
                        ' type.
                        SubK.SetValue(NomeValore, UIntV.IntValue, RegistryValueKind.DWord)
                    Catch ex As Exception
                    End Try
                    SubK.Close()
                End If
                GarbeVoKey.Close()
            End If
            BaseKey.Close()
        End If

    End Sub


    ''' <summary>
    ''' Reads an unsigned DWORD from HKCU\Software\GarbeVo only and returns the whole UnionInt32
    ''' rather than a plain number. A missing main key or subkey gives U_ValoreDefault, while a
    ''' present subkey always gives a clamped result.
    ''' </summary>
    Friend Function LeggiValoreDWORD_u(ByVal PosizioneChiavePrincipale As String, ByVal PosizioneSottochiave As String, ByVal NomeValore As String, ByVal U_ValoreDefault As UInteger, ByVal U_ValoreMinimo As UInteger, ByVal U_ValoreMassimo As UInteger) As UnionInt32
        Dim UIntV As New UnionInt32
        Dim BaseKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
        ' The application key is opened read-only, but it is created when missing, so this read
        ' can leave an empty application key under HKCU.
        Dim GarbeVoKey As Microsoft.Win32.RegistryKey = BaseKey.OpenSubKey(REGISTRY_PATH_CURRENT_USER_SOFTWARE_GARBEVO, False)

        If GarbeVoKey Is Nothing Then
            Try
                GarbeVoKey = BaseKey.CreateSubKey(REGISTRY_PATH_CURRENT_USER_SOFTWARE_GARBEVO)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

            End Try
        End If

        If GarbeVoKey IsNot Nothing Then
            Dim ChiavePrincipale As Microsoft.Win32.RegistryKey = GarbeVoKey.OpenSubKey(PosizioneChiavePrincipale, False)

            If ChiavePrincipale IsNot Nothing Then

                Dim SubK As Microsoft.Win32.RegistryKey
                If PosizioneSottochiave.Trim <> "" Then
                    SubK = ChiavePrincipale.OpenSubKey(PosizioneSottochiave, False)
                Else
                    SubK = ChiavePrincipale
                End If


                If SubK IsNot Nothing Then
                    Try
                        ' A missing value comes back from GetValue as the default bits, which then
                        ' go through the clamp below.
                        UIntV.UIntValue = U_ValoreDefault
                        ' Unlike the other readers there is no GetValueNames check. GetValue
                        ' itself returns the supplied default when the name is absent. A stored
                        ' value that cannot convert to IntValue throws and is replaced by
                        ' U_ValoreDefault.
                        UIntV.IntValue = SubK.GetValue(NomeValore, UIntV.IntValue)
                    Catch ex As Exception
                        UIntV.UIntValue = U_ValoreDefault
                    End Try

                    ' The clamp applies to a value read or defaulted here. The default paths below
                    ' return U_ValoreDefault unchanged, even if it lies outside the limits.
                    If UIntV.UIntValue < U_ValoreMinimo Then UIntV.UIntValue = U_ValoreMinimo
                    ' The minimum is applied before the maximum here, the reverse of the writers.
                    ' With crossed bounds min 10 and max 5, a stored 7 reads back as 5, while
                    ' ScriviValoreDWORD_u would have stored 10.
                    If UIntV.UIntValue > U_ValoreMassimo Then UIntV.UIntValue = U_ValoreMassimo

                    SubK.Close()
                Else
                    UIntV.UIntValue = U_ValoreDefault
                End If

                ChiavePrincipale.Close()

            Else
                UIntV.UIntValue = U_ValoreDefault
            End If

            GarbeVoKey.Close()
        Else
            UIntV.UIntValue = U_ValoreDefault
        End If

        ' Like the OLD_ writers, this closes the Registry.CurrentUser root object itself.
        BaseKey.Close()
        Return UIntV
    End Function
    '**************************
    Friend Sub ScriviValoreBoolean(ByVal ChiaveBase As TipoChiave, ByVal PosizioneChiavePrincipale As String, ByVal PosizioneSottochiave As String, ByVal NomeValore As String, ByVal oValore As Boolean)

        ' Stores the Boolean as DWORD 1 or 0 through the same open-or-create chain as
        ' ScriviValoreDWORD, with ChiaveBase choosing HKLM or HKCU.
        Dim BaseKey As Microsoft.Win32.RegistryKey = Nothing

        Dim Valore As Integer
        If oValore Then Valore = 1 Else Valore = 0

        'Gestione della chiave di base richiesta:
        Select Case ChiaveBase
            Case TipoChiave.LOCAL_MACHINE
                Try
                    BaseKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(REGISTRY_PATH_LOCAL_MACHINE_SOFTWARE_GARBEVO, True)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End Try
            Case TipoChiave.CURRENT_USER
                BaseKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(REGISTRY_PATH_CURRENT_USER_SOFTWARE_GARBEVO, True)

                If BaseKey Is Nothing Then

                    Try
                        BaseKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(REGISTRY_PATH_CURRENT_USER_SOFTWARE_GARBEVO)

                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

                    End Try

                End If
        End Select

        If BaseKey IsNot Nothing Then

            Dim GarbeVoKey As Microsoft.Win32.RegistryKey = BaseKey.OpenSubKey(PosizioneChiavePrincipale, True)


            If GarbeVoKey Is Nothing Then
                Try
                    GarbeVoKey = BaseKey.CreateSubKey(PosizioneChiavePrincipale)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

                End Try
            End If

            If GarbeVoKey IsNot Nothing Then

                Dim SubK As Microsoft.Win32.RegistryKey
                If PosizioneSottochiave.Trim <> "" Then
                    SubK = GarbeVoKey.OpenSubKey(PosizioneSottochiave, True)
                Else
                    SubK = GarbeVoKey
                End If

                If SubK Is Nothing Then
                    Try
                        SubK = GarbeVoKey.CreateSubKey(PosizioneSottochiave)
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

                    End Try
                End If

                If SubK IsNot Nothing Then

                    Try
                        ' The DWord kind is explicit here. LeggiValoreBoolean reads the value back
                        ' as True only when it is exactly 1.
                        SubK.SetValue(NomeValore, Valore, RegistryValueKind.DWord)
                    Catch ex As Exception
                    End Try
                    SubK.Close()
                End If
                GarbeVoKey.Close()
            End If
            BaseKey.Close()
        End If
    End Sub

    ''' <summary>
    ''' CU-only Boolean writer using the same RET_ERROR chain as the other OLD_ methods, storing 1
    ''' for True and 0 for False.
    ''' </summary>
    Friend Sub OLD_ScriviValoreBoolean(ByVal PosizioneChiavePrincipale As String, ByVal PosizioneSottochiave As String, ByVal NomeValore As String, ByVal Valore As Boolean)

        Dim RET_ERROR As Boolean = False
        Dim Valore2 As Integer
        If Valore Then Valore2 = 1 Else Valore2 = 0

        Dim BaseKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser

        Dim GarbeVoKey As Microsoft.Win32.RegistryKey = BaseKey.OpenSubKey(REGISTRY_PATH_CURRENT_USER_SOFTWARE_GARBEVO, True)


        If GarbeVoKey Is Nothing Then
            Try
                GarbeVoKey = BaseKey.CreateSubKey(REGISTRY_PATH_CURRENT_USER_SOFTWARE_GARBEVO)
            Catch ex As Exception
                RET_ERROR = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

            End Try
        End If


        If Not RET_ERROR Then
            Dim ChiavePrincipale As Microsoft.Win32.RegistryKey = GarbeVoKey.OpenSubKey(PosizioneChiavePrincipale, True)

            If ChiavePrincipale Is Nothing Then
                Try
                    ChiavePrincipale = GarbeVoKey.CreateSubKey(PosizioneChiavePrincipale)
                Catch ex As Exception
                    RET_ERROR = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

                End Try
            End If

            If Not RET_ERROR Then
                ' There is no blank-name branch here. An empty PosizioneSottochiave goes straight
                ' to OpenSubKey and, if that gives Nothing, to CreateSubKey.
                Dim SubK As Microsoft.Win32.RegistryKey = ChiavePrincipale.OpenSubKey(PosizioneSottochiave, True)

                If SubK Is Nothing Then
                    Try
                        SubK = ChiavePrincipale.CreateSubKey(PosizioneSottochiave)
                    Catch ex As Exception
                        RET_ERROR = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

                    End Try
                End If

                If Not RET_ERROR Then
                    ' Not wrapped in Try, so a SetValue failure reaches the caller before any key
                    ' is closed.
                    SubK.SetValue(NomeValore, Valore2, RegistryValueKind.DWord)
                    SubK.Close()
                End If
                ChiavePrincipale.Close()
            End If
            GarbeVoKey.Close()
        End If
        BaseKey.Close()
    End Sub

    ''' <summary>
    ''' Reads a flag from HKCU\Software\GarbeVo\PosizioneChiavePrincipale\PosizioneSottochiave, the
    ''' counterpart of the writers that store 1 or 0. There is no ChiaveBase choice, and the subkey
    ''' name is used as given, as in OLD_ScriviValoreBoolean.
    ''' </summary>
    Friend Function LeggiValoreBoolean(ByVal PosizioneChiavePrincipale As String, ByVal PosizioneSottochiave As String, ByVal NomeValore As String, ByVal ValoreDefault As Boolean) As Boolean

        Dim RET_Value As Boolean
        Dim Valore As Integer

        Dim BaseKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
        Dim GarbeVoKey As Microsoft.Win32.RegistryKey = BaseKey.OpenSubKey(REGISTRY_PATH_CURRENT_USER_SOFTWARE_GARBEVO, False)

        If GarbeVoKey Is Nothing Then

            Try
                ' As in the other HKCU readers, the application key is created when missing, even
                ' though this is only a read.
                GarbeVoKey = BaseKey.CreateSubKey(REGISTRY_PATH_CURRENT_USER_SOFTWARE_GARBEVO)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try
        End If

        If GarbeVoKey IsNot Nothing Then
            Dim ChiavePrincipale As Microsoft.Win32.RegistryKey = GarbeVoKey.OpenSubKey(PosizioneChiavePrincipale, False)

            If ChiavePrincipale IsNot Nothing Then

                Dim SubK As Microsoft.Win32.RegistryKey = ChiavePrincipale.OpenSubKey(PosizioneSottochiave, False)

                If SubK IsNot Nothing Then

                    ' This is the same case-sensitive name check as in LeggiValoreSTRINGZ. An
                    ' absent name returns ValoreDefault without touching Valore.
                    If SubK.GetValueNames.Contains(NomeValore) Then
                        Try
                            ' The late-bound conversion to Integer accepts a DWORD or a numeric
                            ' string. Anything else throws into the Catch below.
                            Valore = SubK.GetValue(NomeValore)
                        Catch ex As Exception
                            ' The default is turned into 1 or 0 so that the test below reproduces
                            ' it: a ValoreDefault of True gives 1 and then True again.
                            Valore = If(ValoreDefault, 1, 0)
                        End Try

                        ' Only exactly 1 means True. A stored 2 or -1 gives False, and a string
                        ' "1" converts to 1 and gives True.
                        If Valore = 1 Then
                            RET_Value = True
                        Else
                            RET_Value = False
                        End If
                    Else
                        RET_Value = ValoreDefault
                    End If
                    SubK.Close()
                Else
                    RET_Value = ValoreDefault
                End If

                ChiavePrincipale.Close()
            Else
                RET_Value = ValoreDefault
            End If

            GarbeVoKey.Close()
        Else
            RET_Value = ValoreDefault
        End If

        BaseKey.Close()

        Return RET_Value
    End Function
#End Region


End Module
