' Saves a fixed list of 15 remote-control entries under HKCU\Software\GarbeVo and exposes the
' program's registry settings as properties. Each property is a thin wrapper over a
' ModuloChiaviRegistro reader or writer. The readers take a key, an optional subkey (an empty
' string when there is none), a value name and a default. The DWORD readers and writers also get a
' minimum and maximum. Two helpers at the end split a 32-bit number into bytes and turn a signed
' Int32 into a UInt32 with the same bits.
Option Explicit On
Option Strict On

Imports Microsoft.Win32
Imports System.Windows.Forms
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures

Partial Public Class ChiaviRegistro

    'LanleRixControlloRemoto

    Public Sub ScriviChiaveCurrentUserSoftwareGarbeVoControlloRemoto()
        'Questa routine effettua la scrittura nella sottochiave dei controlli remoti
        'di HKCU\Software\GarbeVo

        Dim ChiaveSoftwareCU As RegistryKey
        ' Opened writable. If Software\GarbeVo is absent this returns Nothing and nothing is
        ' saved, not even the delete.
        ChiaveSoftwareCU = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
        If ChiaveSoftwareCU IsNot Nothing Then

            ' The old subkey is deleted first so that no value from an earlier save survives. The
            ' empty-slot branch below blanks the title, path and parameter values but never the
            ' icon value, so only this delete removes the icon of an emptied slot. The error is
            ' swallowed because the subkey may not exist yet, and DeleteSubKey throws in that
            ' case.
            Try
                ChiaveSoftwareCU.DeleteSubKey(REGISTRY_KEY_CU_REMOTE_CONTROL)
            Catch ex As Exception
            End Try

            ' Set to Nothing before the Try, so that Finally can tell whether CreateSubKey
            ' succeeded before it calls Close.
            Dim ChiaveControlloRemoto As RegistryKey = Nothing
            Try
            ' CreateSubKey creates the subkey, or opens an existing one, for writing.
            ChiaveControlloRemoto = ChiaveSoftwareCU.CreateSubKey(REGISTRY_KEY_CU_REMOTE_CONTROL)


            Dim indice As Integer
            ' The slot count is fixed at 15 (indexes 0 to 14), so ArrayControlliRemoti_internal
            ' must hold at least 15 elements. Every slot gets its value names written, whether the
            ' slot is filled or empty.
            For indice = 0 To 14

                ' A slot is saved with its data only if it is not flagged as deleted and its title
                ' is not blank after Trim. A title of only spaces counts as empty. The And here is
                ' not short-circuiting, so both tests are always evaluated.
                If Not ArrayControlliRemoti_internal(indice).OggettoEliminato And _
                    Trim(ArrayControlliRemoti_internal(indice).TitoloControllo) <> "" Then


                    ' Each value name is a fixed prefix plus a three-digit slot number. For indice
                    ' 7, "000" & 7 gives "0007" and Right(…, 3) gives "007". For indice 14,
                    ' "00014" gives "014".
                    ChiaveControlloRemoto.SetValue(REGISTRY_VALUE_REMOTE_CONTROL_Titolo & _
                        Microsoft.VisualBasic.Right("000" & indice, 3), _
                        ArrayControlliRemoti_internal(indice).TitoloControllo, RegistryValueKind.String)

                    ChiaveControlloRemoto.SetValue(REGISTRY_VALUE_REMOTE_CONTROL_Path & _
                        Microsoft.VisualBasic.Right("000" & indice, 3), _
                        ArrayControlliRemoti_internal(indice).PercorsoEseguibile, RegistryValueKind.String)

                    ChiaveControlloRemoto.SetValue(REGISTRY_VALUE_REMOTE_CONTROL_StringaParametri & _
                        Microsoft.VisualBasic.Right("000" & indice, 3), _
                        ArrayControlliRemoti_internal(indice).StringaParametri, RegistryValueKind.String)

                    ChiaveControlloRemoto.SetValue(REGISTRY_VALUE_REMOTE_CONTROL_StringaParametriSendKeys & _
                        Microsoft.VisualBasic.Right("000" & indice, 3), _
                        ArrayControlliRemoti_internal(indice).StringaParametriSendKeys, RegistryValueKind.String)

                    ' The icon bytes in the slot's memory stream are turned into a string by
                    ' BinaryToString and stored as a string value. Any failure, such as a slot
                    ' with no stream, is caught here. That way one bad icon does not stop the
                    ' other slots from being written.
                    Try
                        ChiaveControlloRemoto.SetValue(REGISTRY_VALUE_REMOTE_CONTROL_IconaStringa & _
                            Microsoft.VisualBasic.Right("000" & indice, 3), _
                            MetodiComuni_internal.BinaryToString(ArrayControlliRemoti_internal(indice).ImmagineMemoryStream.ToArray), RegistryValueKind.String)
                    Catch ex As Exception
                        ' MsgBox is modal, so the save loop waits until the user closes the
                        ' message. It then goes on with the next slot.
                        MsgBox(ex.Message)
                    End Try

                Else

                    ' The in-memory title is cleared as well. A slot that was flagged as deleted
                    ' or had a blank title then reads as empty to the rest of the program,
                    ' matching what is written to the registry.
                    ArrayControlliRemoti_internal(indice).TitoloControllo = ""

                    ' An empty slot still gets its four value names, set to empty strings. Only
                    ' the icon value is left out, and the earlier delete has already removed it.
                    ChiaveControlloRemoto.SetValue(REGISTRY_VALUE_REMOTE_CONTROL_Titolo & _
                        Microsoft.VisualBasic.Right("000" & indice, 3), "", RegistryValueKind.String)

                    ChiaveControlloRemoto.SetValue(REGISTRY_VALUE_REMOTE_CONTROL_Path & _
                        Microsoft.VisualBasic.Right("000" & indice, 3), "", RegistryValueKind.String)

                    ChiaveControlloRemoto.SetValue(REGISTRY_VALUE_REMOTE_CONTROL_StringaParametri & _
                        Microsoft.VisualBasic.Right("000" & indice, 3), "", RegistryValueKind.String)

                    ChiaveControlloRemoto.SetValue(REGISTRY_VALUE_REMOTE_CONTROL_StringaParametriSendKeys & _
                        Microsoft.VisualBasic.Right("000" & indice, 3), "", RegistryValueKind.String)

                End If

            Next
            Finally
                ' Finally closes both keys even if a SetValue outside the icon Try throws. That
                ' exception still reaches the caller after the keys are closed.
                If ChiaveControlloRemoto IsNot Nothing Then ChiaveControlloRemoto.Close()
                ChiaveSoftwareCU.Close()
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Reads a DWORD from HKLM with no subkey, passing 0 as the default and 0 and 1 as the bounds.
    ''' The flag is meant to be 0 or 1.
    ''' </summary>
    Public ReadOnly Property Debug_LanleRixNet() As Integer
        Get
            Return ModuloChiaviRegistro.LeggiValoreDWORD(TipoChiave.LOCAL_MACHINE, _
                REGISTRY_KEY_LM_GarbeVo_LanleRixNet, "", REGISTRY_VALUE_Debug, 0, 0, 1)

        End Get
    End Property

    ''' <summary>
    ''' Same flag as above, but read from the LanleRixPortal subkey under Connettori.
    ''' </summary>
    Public ReadOnly Property Debug_LanleRixPortal() As Integer
        Get
            Return ModuloChiaviRegistro.LeggiValoreDWORD(TipoChiave.LOCAL_MACHINE, _
                REGISTRY_KEY_LM_GarbeVo_Connettori, REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixPortal, REGISTRY_VALUE_Debug, 0, 0, 1)

        End Get
    End Property

    ''' <summary>
    ''' Reads a string from HKLM, with an empty string returned as the default.
    ''' </summary>
    Public ReadOnly Property HomeDirectory_LanleRixNet() As String
        Get
            Return ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.LOCAL_MACHINE, _
                REGISTRY_KEY_LM_LanleRixNet, "", REGISTRY_VALUE_HomeDirectory, "")

        End Get
    End Property
    ''' <summary>
    ''' Reads from the same HKLM key as HomeDirectory_LanleRixNet, with an empty default.
    ''' </summary>
    Public ReadOnly Property PercorsoAggiornamenti_LanleRixNet() As String
        Get
            Return ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.LOCAL_MACHINE, _
                REGISTRY_KEY_LM_LanleRixNet, "", REGISTRY_VALUE_PercorsoAggiornamenti, "")

        End Get
    End Property
    ''' <summary>
    ''' Returns the stored version string parsed into a Version object.
    ''' </summary>
    Public ReadOnly Property ProductVersion_LanleRixNet() As Version
        Get
            ' The default "0.0.0" parses to the same value as the fallback in the Catch. A missing
            ' value and an unreadable one therefore both give version 0.0.0.
            Dim Versione As String = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.LOCAL_MACHINE, _
                REGISTRY_KEY_LM_LanleRixNet, "", REGISTRY_VALUE_ProductVersion, "0.0.0")

            ' The Version constructor throws on strings it cannot parse. For example, "2.5.1"
            ' gives 2.5.1, but "2" (only one component) or "abc" fall to the Catch and give 0.0.0.
            Try
                Return New Version(Versione)
            Catch ex As Exception
                Return New Version(0, 0, 0)
            End Try
        End Get
    End Property
    ''' <summary>
    ''' The GUID is stored as a string in HKCU. The getter's default is the default GUID constant
    ''' turned into a string.
    ''' </summary>
    Public Property SIDModuloStampaSelezionato() As Guid
        Get
            Dim SID As String = ""
            SID = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                REGISTRY_KEY_CU_VARIE, "", REGISTRY_VALUE_VARIE_SIDModuloStampaSelezionato, _
                 REGISTRY_VALUE_VARIE_SIDModuloStampaSelezionato_DEFAULT.ToString)

            ' New Guid throws on a malformed string. Such a value becomes GUID_NULLO instead of an
            ' exception.
            Try
                Return New Guid(SID)

            Catch ex As Exception
                Return GUID_NULLO
            End Try
        End Get

        Set(ByVal value As Guid)
            ' Guid.ToString gives the hyphenated 32-hex-digit form, which New Guid in the getter
            ' parses back to the same GUID.
            Dim SID As String = value.ToString
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                REGISTRY_KEY_CU_VARIE, "", REGISTRY_VALUE_VARIE_SIDModuloStampaSelezionato, SID)

        End Set
    End Property

    ''' <summary>
    ''' Reads and writes a string in HKCU under the VARIE key, with no subkey and a named default.
    ''' </summary>
    Public Property UltimaStampanteUtilizzata() As String
        Get
            Return ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                REGISTRY_KEY_CU_VARIE, "", REGISTRY_VALUE_VARIE_UltimaStampanteUtilizzata, _
                 REGISTRY_VALUE_VARIE_UltimaStampanteUtilizzata_DEFAULT)
        End Get

        Set(ByVal value As String)
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                REGISTRY_KEY_CU_VARIE, "", REGISTRY_VALUE_VARIE_UltimaStampanteUtilizzata, value)
        End Set
    End Property

    ''' <summary>
    ''' Uses the same pattern as UltimaStampanteUtilizzata, with its own value name and default.
    ''' </summary>
    Public Property UltimoFormatoCartaUtilizzato() As String
        Get
            Return ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                REGISTRY_KEY_CU_VARIE, "", REGISTRY_VALUE_VARIE_UltimoFormatoCartaUtilizzato, _
                 REGISTRY_VALUE_VARIE_UltimoFormatoCartaUtilizzato_DEFAULT)
        End Get

        Set(ByVal value As String)
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                REGISTRY_KEY_CU_VARIE, "", REGISTRY_VALUE_VARIE_UltimoFormatoCartaUtilizzato, value)
        End Set
    End Property
    ''' <summary>
    ''' The Boolean reader takes no hive argument, so the helper decides which hive is read. The
    ''' setter names CURRENT_USER explicitly.
    ''' </summary>
    Public Property UltimoOrientamentoLandscapeUtilizzato() As Boolean
        Get
            Return ModuloChiaviRegistro.LeggiValoreBoolean(REGISTRY_KEY_CU_VARIE, _
                "", REGISTRY_VALUE_VARIE_UltimoOrientamentoLandscapeUtilizzato, _
                REGISTRY_VALUE_VARIE_UltimoOrientamentoLandscapeUtilizzato_DEFAULT)
        End Get

        Set(ByVal value As Boolean)
            ModuloChiaviRegistro.ScriviValoreBoolean(TipoChiave.CURRENT_USER, _
                REGISTRY_KEY_CU_VARIE, "", REGISTRY_VALUE_VARIE_UltimoOrientamentoLandscapeUtilizzato, value)
        End Set
    End Property
    ''' <summary>
    ''' The getter and the setter both pass the same MINVALUE and MAXVALUE constants. The setter
    ''' passes the bounds before the value.
    ''' </summary>
    Public Property UltimaRotazioneModuloUtilizzata() As Integer
        Get
            Return ModuloChiaviRegistro.LeggiValoreDWORD(TipoChiave.CURRENT_USER, _
                REGISTRY_KEY_CU_VARIE, "", REGISTRY_VALUE_VARIE_UltimaRotazioneModuloUtilizzata, _
                 REGISTRY_VALUE_VARIE_UltimaRotazioneModuloUtilizzata_DEFAULT, _
                 REGISTRY_VALUE_VARIE_UltimaRotazioneModuloUtilizzata_MINVALUE, _
                 REGISTRY_VALUE_VARIE_UltimaRotazioneModuloUtilizzata_MAXVALUE)

        End Get

        Set(ByVal value As Integer)
            ModuloChiaviRegistro.ScriviValoreDWORD(TipoChiave.CURRENT_USER, _
            REGISTRY_KEY_CU_VARIE, "", REGISTRY_VALUE_VARIE_UltimaRotazioneModuloUtilizzata, _
            REGISTRY_VALUE_VARIE_UltimaRotazioneModuloUtilizzata_MINVALUE, _
            REGISTRY_VALUE_VARIE_UltimaRotazioneModuloUtilizzata_MAXVALUE, value)
        End Set
    End Property

    ''' <summary>
    ''' A Boolean in HKCU VARIE, read and written with the same helper pattern as the orientation
    ''' setting.
    ''' </summary>
    Public Property SaltaAutoUpdateInAvvio() As Boolean
        Get
            Return ModuloChiaviRegistro.LeggiValoreBoolean(REGISTRY_KEY_CU_VARIE, _
                "", REGISTRY_VALUE_VARIE_SaltaAutoUpdateInAvvio, _
                REGISTRY_VALUE_VARIE_SaltaAutoUpdateInAvvio_DEFAULT)
        End Get

        Set(ByVal value As Boolean)
            ModuloChiaviRegistro.ScriviValoreBoolean(TipoChiave.CURRENT_USER, _
                REGISTRY_KEY_CU_VARIE, "", REGISTRY_VALUE_VARIE_SaltaAutoUpdateInAvvio, value)
        End Set
    End Property

    ''' <summary>
    ''' Stored in HKCU under the OPZIONI key's ticket subkey. The read and the write use the same
    ''' bounds constants.
    ''' </summary>
    Public Property AllarmeChiamate() As Integer
        Get
            Return ModuloChiaviRegistro.LeggiValoreDWORD(TipoChiave.CURRENT_USER, _
                REGISTRY_KEY_CU_OPZIONI, REGISTRY_KEY_CU_OPZIONI_TICKET, REGISTRY_VALUE_OPZIONI_TICKET_AllarmeChiamate, _
                REGISTRY_VALUE_OPZIONI_TICKET_AllarmeChiamate_DEFAULT, REGISTRY_VALUE_OPZIONI_TICKET_AllarmeChiamate_MINVALUE, _
                REGISTRY_VALUE_OPZIONI_TICKET_AllarmeChiamate_MAXVALUE)

        End Get

        Set(ByVal value As Integer)
            ModuloChiaviRegistro.ScriviValoreDWORD(TipoChiave.CURRENT_USER, _
                REGISTRY_KEY_CU_OPZIONI, REGISTRY_KEY_CU_OPZIONI_TICKET, REGISTRY_VALUE_OPZIONI_TICKET_AllarmeChiamate, _
                REGISTRY_VALUE_OPZIONI_TICKET_AllarmeChiamate_MINVALUE, REGISTRY_VALUE_OPZIONI_TICKET_AllarmeChiamate_MAXVALUE, _
                value)
        End Set
    End Property

    ''' <summary>
    ''' Gives callers the same lower bound that the getter and setter pass to the registry helpers.
    ''' </summary>
    Public ReadOnly Property AllarmeChiamate_MinValue() As Integer
        Get
            Return REGISTRY_VALUE_OPZIONI_TICKET_AllarmeChiamate_MINVALUE
        End Get

    End Property
    ''' <summary>
    ''' Gives callers the same upper bound that the getter and setter pass to the registry helpers.
    ''' </summary>
    Public ReadOnly Property AllarmeChiamate_MaxValue() As Integer
        Get
            Return REGISTRY_VALUE_OPZIONI_TICKET_AllarmeChiamate_MAXVALUE
        End Get

    End Property

    ''' <summary>
    ''' The enum is stored as its integer value in a DWORD. It is read back with its own default and
    ''' bounds.
    ''' </summary>
    Public Property TipoQueryTicket() As TipoQueryTicket
        Get
            Dim int As Integer = 0
            int = ModuloChiaviRegistro.LeggiValoreDWORD(TipoChiave.CURRENT_USER, _
                REGISTRY_KEY_CU_OPZIONI, REGISTRY_KEY_CU_OPZIONI_TICKET, REGISTRY_VALUE_OPZIONI_TICKET_TipoQueryTicket, _
                REGISTRY_VALUE_OPZIONI_TICKET_TipoQueryTicket_DEFAULT, _
                REGISTRY_VALUE_OPZIONI_TICKET_TipoQueryTicket_MINVALUE, _
                REGISTRY_VALUE_OPZIONI_TICKET_TipoQueryTicket_MAXVALUE)

            Try
                Return CType(int, TipoQueryTicket)
            Catch ex As Exception
                Return CType(CInt(REGISTRY_VALUE_OPZIONI_TICKET_TipoQueryTicket), TipoQueryTicket)
            End Try

        End Get

        Set(ByVal value As TipoQueryTicket)
            ' The enum is turned into an Integer before writing. If that conversion fails, 0 is
            ' written instead.
            Dim int As Integer
            Try
                int = CInt(value)
            Catch ex As Exception
                int = 0
            End Try


            ModuloChiaviRegistro.ScriviValoreDWORD(TipoChiave.CURRENT_USER, _
                REGISTRY_KEY_CU_OPZIONI, REGISTRY_KEY_CU_OPZIONI_TICKET, REGISTRY_VALUE_OPZIONI_TICKET_TipoQueryTicket, _
                REGISTRY_VALUE_OPZIONI_TICKET_TipoQueryTicket_MINVALUE, _
                REGISTRY_VALUE_OPZIONI_TICKET_TipoQueryTicket_MAXVALUE, int)

        End Set
    End Property

    ''' <summary>
    ''' This and the four Boolean properties after it share one pattern. Each reads with
    ''' LeggiValoreBoolean (key, ticket subkey, value name, default) and writes to CURRENT_USER with
    ''' ScriviValoreBoolean.
    ''' </summary>
    Public Property AperturaTicketAvvisaSeCodiceGuastoMancante() As Boolean
        Get
            Return ModuloChiaviRegistro.LeggiValoreBoolean(REGISTRY_KEY_CU_OPZIONI, _
                REGISTRY_KEY_CU_OPZIONI_TICKET, REGISTRY_VALUE_OPZIONI_TICKET_AvvisaSeCodiceGuastoMancante, _
                 REGISTRY_VALUE_OPZIONI_TICKET_AvvisaSeCodiceGuastoMancante_DEFAULT)
        End Get

        Set(ByVal value As Boolean)
            ModuloChiaviRegistro.ScriviValoreBoolean(TipoChiave.CURRENT_USER, _
                REGISTRY_KEY_CU_OPZIONI, REGISTRY_KEY_CU_OPZIONI_TICKET, REGISTRY_VALUE_OPZIONI_TICKET_AvvisaSeCodiceGuastoMancante, _
                value)
        End Set
    End Property
    ''' <summary>
    ''' Same pattern, for the incomplete-contract-data warning flag.
    ''' </summary>
    Public Property AperturaTicketAvvisaSeDatiContrattoIncompleti() As Boolean
        Get
            Return ModuloChiaviRegistro.LeggiValoreBoolean(REGISTRY_KEY_CU_OPZIONI, _
                REGISTRY_KEY_CU_OPZIONI_TICKET, REGISTRY_VALUE_OPZIONI_TICKET_AvvisaSeDatiContrattoIncompleti, _
                 REGISTRY_VALUE_OPZIONI_TICKET_AvvisaSeDatiContrattoIncompleti_DEFAULT)
        End Get

        Set(ByVal value As Boolean)
            ModuloChiaviRegistro.ScriviValoreBoolean(TipoChiave.CURRENT_USER, _
                REGISTRY_KEY_CU_OPZIONI, REGISTRY_KEY_CU_OPZIONI_TICKET, REGISTRY_VALUE_OPZIONI_TICKET_AvvisaSeDatiContrattoIncompleti, _
                value)
        End Set
    End Property
    ''' <summary>
    ''' Same pattern, for the incomplete-user-data warning flag.
    ''' </summary>
    Public Property AperturaTicketAvvisaSeDatiUtenteIncompleti() As Boolean
        Get
            Return ModuloChiaviRegistro.LeggiValoreBoolean(REGISTRY_KEY_CU_OPZIONI, _
                REGISTRY_KEY_CU_OPZIONI_TICKET, REGISTRY_VALUE_OPZIONI_TICKET_AvvisaSeDatiUtenteIncompleti, _
                 REGISTRY_VALUE_OPZIONI_TICKET_AvvisaSeDatiUtenteIncompleti_DEFAULT)
        End Get

        Set(ByVal value As Boolean)
            ModuloChiaviRegistro.ScriviValoreBoolean(TipoChiave.CURRENT_USER, _
                REGISTRY_KEY_CU_OPZIONI, REGISTRY_KEY_CU_OPZIONI_TICKET, REGISTRY_VALUE_OPZIONI_TICKET_AvvisaSeDatiUtenteIncompleti, _
                value)
        End Set
    End Property

    ''' <summary>
    ''' Same pattern, for the incomplete-fault-data warning flag.
    ''' </summary>
    Public Property AperturaTicketAvvisaSeDatiGuastoIncompleti() As Boolean
        Get
            Return ModuloChiaviRegistro.LeggiValoreBoolean(REGISTRY_KEY_CU_OPZIONI, _
                REGISTRY_KEY_CU_OPZIONI_TICKET, REGISTRY_VALUE_OPZIONI_TICKET_AvvisaSeDatiGuastoIncompleti, _
                 REGISTRY_VALUE_OPZIONI_TICKET_AvvisaSeDatiGuastoIncompleti_DEFAULT)
        End Get

        Set(ByVal value As Boolean)
            ModuloChiaviRegistro.ScriviValoreBoolean(TipoChiave.CURRENT_USER, _
                REGISTRY_KEY_CU_OPZIONI, REGISTRY_KEY_CU_OPZIONI_TICKET, REGISTRY_VALUE_OPZIONI_TICKET_AvvisaSeDatiGuastoIncompleti, _
                value)
        End Set
    End Property

    ''' <summary>
    ''' Same pattern, for the in-warranty warning flag.
    ''' </summary>
    Public Property AperturaTicketAvvisaSeOggettoInGaranzia() As Boolean
        Get
            Return ModuloChiaviRegistro.LeggiValoreBoolean(REGISTRY_KEY_CU_OPZIONI, _
                REGISTRY_KEY_CU_OPZIONI_TICKET, REGISTRY_VALUE_OPZIONI_TICKET_AvvisaSeOggettoInGaranzia, _
                 REGISTRY_VALUE_OPZIONI_TICKET_AvvisaSeOggettoInGaranzia_DEFAULT)
        End Get

        Set(ByVal value As Boolean)
            ModuloChiaviRegistro.ScriviValoreBoolean(TipoChiave.CURRENT_USER, _
                REGISTRY_KEY_CU_OPZIONI, REGISTRY_KEY_CU_OPZIONI_TICKET, REGISTRY_VALUE_OPZIONI_TICKET_AvvisaSeOggettoInGaranzia, _
                value)
        End Set
    End Property

    ''' <summary>
    ''' Returns byte Posizione of the number, counting from 0 for the lowest byte. A Posizione above
    ''' 3 matches no Case, so the function returns 0, the default for Byte.
    ''' </summary>
    Public Function EstraiByte(ByVal NumeroIntero As UInt32, ByVal Posizione As Byte) As Byte
        'Data una posizione estrae (e sposta) il relativo Byte dal numero intero passato

        Select Case Posizione
            Case 0
                Return CType(NumeroIntero And &HFF, Byte)
            Case 1
                ' The value is masked and then divided by 2^8. The division is done in floating
                ' point but always comes out whole, so the conversion to Byte is exact. For
                ' example, &H12345678 And &HFF00 gives &H5600 (22016), and 22016 / 256 = 86, which
                ' is &H56.
                Return CType((NumeroIntero And &HFF00) / 2 ^ 8, Byte)
            Case 2
                Return CType((NumeroIntero And &HFF0000) / 2 ^ 16, Byte)
            Case 3
                ' The literal &HFF000000 is a negative Integer. Combined with the UInt32 it widens
                ' to Long and still masks the top byte. For example, &H12345678 masks to
                ' &H12000000, and dividing by 2^24 gives &H12 (18).
                Return CType((NumeroIntero And &HFF000000) / 2 ^ 24, Byte)
        End Select

    End Function

    ''' <summary>
    ''' Reinterprets the signed value's four bytes as unsigned, so the result can be passed to
    ''' EstraiByte. For example, -1 gives 4294967295 and -16777216 gives 4278190080. Both
    ''' BitConverter calls use the machine's byte order, so the bits come through unchanged.
    ''' </summary>
    Public Function ConvertiAUint32(ByVal InteroConSegno As Int32) As UInt32
        Dim ArrayByte() As Byte = BitConverter.GetBytes(InteroConSegno)
        Return BitConverter.ToUInt32(ArrayByte, 0)
    End Function

End Class
