' Exposes an OggettoMail's hardware data as read-only properties that fill themselves on demand,
' in two parallel sets. Each HO_ property reads a backing field filled by
' CaricaDatiOggettoHardware, and its HO_VP_ twin reads a field filled by
' CaricaDatiOggettoHardware_ValoriPrecedenti. Because every getter calls its loader before
' touching the field, callers never load data themselves and may read properties in any order. A
' few properties derive their value instead: the warranty expiry adds months to a start date, and
' the extended description joins type, maker, model, description and NetBIOS name. Flag
' descriptions and operator image or description come from lookup helpers, and each derived value
' is cached behind a boolean field, so it is built once per instance while that field stays True.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Xml.Serialization
Imports LanleRix.Utility

Partial Friend Class OggettoMail


#Region "Proprietà hardware"

    ''' <summary>
    ''' As an SqlByte it holds 0 to 255 months or Null. It is the month count that
    ''' HO_VP_DataScadenzaGaranzia adds to its start date, and the getter only triggers the loader
    ''' without computing anything.
    ''' </summary>
    Public ReadOnly Property HO_VP_DurataGaranziaMesi As SqlTypes.SqlByte ' Specifica in mesi la garanzia dell'Hardware (informazione  meramente commerciale)
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_DurataGaranziaMesi_internal)
        End Get
    End Property

    ''' <summary>
    ''' Computed only on the first read, then served from HO_DataScadenzaGaranzia_internal, so a
    ''' later change to the duration or the start date is not reflected in the cached expiry.
    ''' </summary>
    Public ReadOnly Property HO_DataScadenzaGaranzia As SqlTypes.SqlDateTime ' Data di scadenza della garanzia (calcolata automaticamente in base alla HO_DataDecorrenzaGaranzia e alla HO_DurataGaranziaMesi)
        Get
            ' The flag is raised before the computation runs, so a second read never repeats it,
            ' even when the DateAdd below threw and left the field at whatever it held.
            If HO_SwDataScadenzaGaranziaCalcolata_internal = False Then
                HO_SwDataScadenzaGaranziaCalcolata_internal = True
                CaricaDatiOggettoHardware()
                ' DateAdd with DateInterval.Month keeps the day of the month where it can and
                ' clamps it otherwise. A start on the 31st plus 1 month gives the last day of a
                ' 30-day month, and 24 months from the 15th gives the 15th two years later. Value
                ' on a Null SqlByte or SqlDateTime raises SqlNullValueException, so both the
                ' duration and the start date must be non-Null.
                HO_DataScadenzaGaranzia_internal = DateAdd(DateInterval.Month, HO_DurataGaranziaMesi.Value, HO_DataDecorrenzaGaranzia.Value)
            End If
            Return (HO_DataScadenzaGaranzia_internal)
        End Get
    End Property

    ''' <summary>
    ''' Same once-only computation as HO_DataScadenzaGaranzia, but with its own flag and field and
    ''' with the VP duration and VP start date as inputs. The two caches are independent, so
    ''' computing one never fills the other.
    ''' </summary>
    Public ReadOnly Property HO_VP_DataScadenzaGaranzia As SqlTypes.SqlDateTime ' Data di scadenza della garanzia (calcolata automaticamente in base alla HO_DataDecorrenzaGaranzia e alla HO_DurataGaranziaMesi)
        Get
            If HO_VP_SwDataScadenzaGaranziaCalcolata_internal = False Then
                HO_VP_SwDataScadenzaGaranziaCalcolata_internal = True
                CaricaDatiOggettoHardware()
                HO_VP_DataScadenzaGaranzia_internal = DateAdd(DateInterval.Month, HO_VP_DurataGaranziaMesi.Value, HO_VP_DataDecorrenzaGaranzia.Value)
            End If
            Return (HO_VP_DataScadenzaGaranzia_internal)
        End Get
    End Property

    ''' <summary>
    ''' Plain pass-through of the stored free text. It is also the piece
    ''' HO_DescrizioneEstesaHardware wraps in double quotes when it is not blank.
    ''' </summary>
    Public ReadOnly Property HO_DescrizioneHardware As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware()
            Return (HO_DescrizioneHardware_internal) ' Descrizione del prodotto software (sintetizza o esplicita i dati dell'hardware)
        End Get
    End Property

    ''' <summary>
    ''' VP counterpart, which likewise supplies the quoted part of HO_VP_DescrizioneEstesaHardware.
    ''' </summary>
    Public ReadOnly Property HO_VP_DescrizioneHardware As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_DescrizioneHardware_internal) ' Descrizione del prodotto software (sintetizza o esplicita i dati dell'hardware)
        End Get
    End Property

    ''' <summary>
    ''' Builds a one-line label once per instance: type, maker and model joined by spaces, then the
    ''' free description in double quotes and the NetBIOS name in parentheses, each added only when
    ''' it is not blank.
    ''' </summary>
    Public ReadOnly Property HO_DescrizioneEstesaHardware As SqlTypes.SqlString
        Get
            ' Despite its name, the constant is a single double-quote character, placed on both
            ' sides of the description.
            Const CRDescrizioneHardware As String = """"

            CaricaDatiOggettoHardware()
            ' The flag is set before the string is built, so the concatenation runs at most once
            ' and later reads return the cached text even if the parts change.
            If HO_SwDatiDescrizioneEstesaHardwareCaricati_internal = False Then
                HO_SwDatiDescrizioneEstesaHardwareCaricati_internal = True
                ' Parts are joined with single spaces and nothing is trimmed. Type Server, maker P
                ' and model M give "Server P M", a blank maker leaves two adjacent spaces, and a
                ' Null SqlString becomes the word Null through ToString.
                HO_DescrizioneEstesaHardware_internal = HO_DescrizioneTipoHardware.ToString & " " & HO_DescrizioneProduttore.ToString & " " & HO_DescrizioneModello.ToString ' Aggiunge l'informazione sul Tipo di Hardware
                ' Trim makes a description made only of spaces count as empty. The quoted text is
                ' appended with no space in front, so "Server P M" plus description x becomes
                ' Server P M"x".
                If HO_DescrizioneHardware.ToString.Trim <> "" Then
                    HO_DescrizioneEstesaHardware_internal = HO_DescrizioneEstesaHardware_internal.ToString & CRDescrizioneHardware & HO_DescrizioneHardware.ToString & CRDescrizioneHardware ' Aggiunge la descrizione dell'hardware
                End If
                ' The NetBIOS name goes last, after a space and in parentheses. With name PC1 the
                ' running example ends as Server P M"x" (PC1), and without a description it would
                ' be Server P M (PC1).
                If HO_NomeNetBIOS.ToString.Trim <> "" Then
                    HO_DescrizioneEstesaHardware_internal = HO_DescrizioneEstesaHardware_internal.ToString & " (" & HO_NomeNetBIOS.ToString & ")" ' Aggiunge il nome NetBios tra parentesi
                End If
            End If

            Return (HO_DescrizioneEstesaHardware_internal) ' Descrizione estesa dell'Hardware (Tipo hardware, Produttore hardware, Modello hardware, Descrrizione hardware e Nome NetBios)
        End Get
    End Property

    ''' <summary>
    ''' VP twin built by exactly the same rules from the VP type, maker, model, description and
    ''' NetBIOS name, with its own flag and cache field. It can therefore differ from the current
    ''' extended description.
    ''' </summary>
    Public ReadOnly Property HO_VP_DescrizioneEstesaHardware As SqlTypes.SqlString
        Get
            Const CRDescrizioneHardware As String = """"

            CaricaDatiOggettoHardware_ValoriPrecedenti()
            If HO_VP_SwDatiDescrizioneEstesaHardwareCaricati_internal = False Then
                HO_VP_SwDatiDescrizioneEstesaHardwareCaricati_internal = True
                ' The field is spelled Descrizioneestesa here and in the return below; VB names
                ' are case-insensitive, so it is the same field as
                ' HO_VP_DescrizioneEstesaHardware_internal.
                HO_VP_DescrizioneestesaHardware_internal = HO_VP_DescrizioneTipoHardware.ToString & " " & HO_VP_DescrizioneProduttore.ToString & " " & HO_VP_DescrizioneModello.ToString ' Aggiunge l'informazione sul Tipo di Hardware
                If HO_VP_DescrizioneHardware.ToString.Trim <> "" Then
                    HO_VP_DescrizioneestesaHardware_internal = HO_VP_DescrizioneestesaHardware_internal.ToString & CRDescrizioneHardware & HO_VP_DescrizioneHardware.ToString & CRDescrizioneHardware ' Aggiunge la descrizione dell'hardware
                End If
                If HO_VP_NomeNetBIOS.ToString.Trim <> "" Then
                    HO_VP_DescrizioneestesaHardware_internal = HO_VP_DescrizioneestesaHardware_internal.ToString & " (" & HO_VP_NomeNetBIOS.ToString & ")" ' Aggiunge il nome NetBios tra parentesi
                End If
            End If

            Return (HO_VP_DescrizioneestesaHardware_internal) ' Descrizione estesa dell'Hardware (Tipo hardware, Produttore hardware, Modello hardware, Descrrizione hardware e Nome NetBios)
        End Get
    End Property

    ''' <summary>
    ''' Returned as stored. Being an SqlDateTime, an absent date stays Null, so callers should test
    ''' IsNull before using Value.
    ''' </summary>
    Public ReadOnly Property HO_DataUltimoAggiornamentoAutomatico As SqlTypes.SqlDateTime ' Specifica la data dell'ultimo aggiornamento automatico del server    
        Get
            CaricaDatiOggettoHardware()
            Return (HO_DataUltimoAggiornamentoAutomatico_internal)
        End Get
    End Property

    ''' <summary>
    ''' VP counterpart with the same Null handling.
    ''' </summary>
    Public ReadOnly Property HO_VP_DataUltimoAggiornamentoAutomatico As SqlTypes.SqlDateTime ' Specifica la data dell'ultimo aggiornamento automatico del server    
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_DataUltimoAggiornamentoAutomatico_internal)
        End Get
    End Property

    ''' <summary>
    ''' Stored date with no derivation; Null when no login was recorded by the loader.
    ''' </summary>
    Public ReadOnly Property HO_DataUltimaLogin As SqlTypes.SqlDateTime ' Data dell'ultima login sul computer
        Get
            CaricaDatiOggettoHardware()
            Return (HO_DataUltimaLogin_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_DataUltimaLogin As SqlTypes.SqlDateTime ' Data dell'ultima login sul computer
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_DataUltimaLogin_internal)
        End Get
    End Property

    ''' <summary>
    ''' Returned exactly as loaded, with no trimming or case change, so comparisons against it must
    ''' allow for that.
    ''' </summary>
    Public ReadOnly Property HO_LoginUtente As SqlTypes.SqlString ' Login dell'utente che ha effettuato l'ultimo accesso
        Get
            CaricaDatiOggettoHardware()
            Return (HO_LoginUtente_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_LoginUtente As SqlTypes.SqlString ' Login dell'utente che ha effettuato l'ultimo accesso
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_LoginUtente_internal)
        End Get
    End Property

    ''' <summary>
    ''' Stored text passed through; its existing comment describes a machine name despite the
    ''' property name.
    ''' </summary>
    Public ReadOnly Property HO_NomeUtente As SqlTypes.SqlString ' Nome della macchina assegnato all'utente
        Get
            CaricaDatiOggettoHardware()
            Return (HO_NomeUtente_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_NomeUtente As SqlTypes.SqlString ' Nome della macchina assegnato all'utente
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_NomeUtente_internal)
        End Get
    End Property

    ''' <summary>
    ''' SqlBoolean has three states, True, False and Null, so a check must handle Null separately
    ''' rather than treating it as False.
    ''' </summary>
    Public ReadOnly Property HO_AttivaAssistenza As SqlTypes.SqlBoolean ' Indica se l'assistenza remota è attivata su questo client
        Get
            CaricaDatiOggettoHardware()
            Return (HO_AttivaAssistenza_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_AttivaAssistenza As SqlTypes.SqlBoolean ' Indica se l'assistenza remota è attivata su questo client
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_AttivaAssistenza_internal)
        End Get
    End Property

    ''' <summary>
    ''' Three-state SqlBoolean, like HO_AttivaAssistenza; nothing in this class region reads it.
    ''' </summary>
    Public ReadOnly Property HO_AttivaAggiornamentoAutomatico As SqlTypes.SqlBoolean ' Indica se l'aggiornamento automatico è attivato su questo client (per ora non usato)
        Get
            CaricaDatiOggettoHardware()
            Return (HO_AttivaAggiornamentoAutomatico_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_AttivaAggiornamentoAutomatico As SqlTypes.SqlBoolean ' Indica se l'aggiornamento automatico è attivato su questo client (per ora non usato)
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_AttivaAggiornamentoAutomatico_internal)
        End Get
    End Property

    ''' <summary>
    ''' Name, version, service pack and language of the operating system are four separate stored
    ''' strings, with no combined form built here.
    ''' </summary>
    Public ReadOnly Property HO_NomeSistemaOperativo As SqlTypes.SqlString ' Nome sistema operativo associato a questo componente hardware
        Get
            CaricaDatiOggettoHardware()
            Return (HO_NomeSistemaOperativo_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_NomeSistemaOperativo As SqlTypes.SqlString ' Nome sistema operativo associato a questo componente hardware
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_NomeSistemaOperativo_internal)
        End Get
    End Property

    ''' <summary>
    ''' Version string returned as stored, not parsed, so ordering two versions needs parsing by the
    ''' caller.
    ''' </summary>
    Public ReadOnly Property HO_VersioneSistemaOperativo As SqlTypes.SqlString ' Versione sistema operativo associata a questo componente hardware
        Get
            CaricaDatiOggettoHardware()
            Return (HO_VersioneSistemaOperativo_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_VersioneSistemaOperativo As SqlTypes.SqlString ' Versione sistema operativo associata a questo componente hardware
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_VersioneSistemaOperativo_internal)
        End Get
    End Property

    Public ReadOnly Property HO_ServicePackSistemaOperativo As SqlTypes.SqlString ' Service Pack sistema operativo associato a questo componente hardware
        Get
            CaricaDatiOggettoHardware()
            Return (HO_ServicePackSistemaOperativo_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_ServicePackSistemaOperativo As SqlTypes.SqlString ' Service Pack sistema operativo associato a questo componente hardware
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_ServicePackSistemaOperativo_internal)
        End Get
    End Property

    Public ReadOnly Property HO_LinguaSistemaOperativo As SqlTypes.SqlString ' Lingua utilizzata nel sistema operativo associato a questo componente hardware
        Get
            CaricaDatiOggettoHardware()
            Return (HO_LinguaSistemaOperativo_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_LinguaSistemaOperativo As SqlTypes.SqlString ' Lingua utilizzata nel sistema operativo associato a questo componente hardware
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_LinguaSistemaOperativo_internal)
        End Get
    End Property

    ''' <summary>
    ''' SqlInt64, so values beyond the Int32 range fit; the existing comment gives kilobytes as the
    ''' unit.
    ''' </summary>
    Public ReadOnly Property HO_RAM As SqlTypes.SqlInt64 ' Quantità di RAM (in kb) del server    
        Get
            CaricaDatiOggettoHardware()
            Return (HO_RAM_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_RAM As SqlTypes.SqlInt64 ' Quantità di RAM (in kb) del server    
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_RAM_internal)
        End Get
    End Property

    ''' <summary>
    ''' CPU type is free text, while the counts that follow are numbers.
    ''' </summary>
    Public ReadOnly Property HO_TipoCPU As SqlTypes.SqlString ' Tipo di CPU utilizzata dal server
        Get
            CaricaDatiOggettoHardware()
            Return (HO_TipoCPU_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_TipoCPU As SqlTypes.SqlString ' Tipo di CPU utilizzata dal server
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_TipoCPU_internal)
        End Get
    End Property

    ''' <summary>
    ''' SqlInt16 counts range from -32768 to 32767 or Null; the same applies to cores, virtual CPUs
    ''' and speed below.
    ''' </summary>
    Public ReadOnly Property HO_NumeroCPU As SqlTypes.SqlInt16 ' Numero di CPU utilizzate dal server
        Get
            CaricaDatiOggettoHardware()
            Return (HO_NumeroCPU_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_NumeroCPU As SqlTypes.SqlInt16 ' Numero di CPU utilizzate dal server
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_NumeroCPU_internal)
        End Get
    End Property

    ''' <summary>
    ''' Core count stored on its own; no relation to the CPU count is enforced here.
    ''' </summary>
    Public ReadOnly Property HO_NumeroCore As SqlTypes.SqlInt16 ' Numero di core utilizzate dal server
        Get
            CaricaDatiOggettoHardware()
            Return (HO_NumeroCore_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_NumeroCore As SqlTypes.SqlInt16 ' Numero di core utilizzate dal server
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_NumeroCore_internal)
        End Get
    End Property

    ''' <summary>
    ''' Virtual CPU count, another independent SqlInt16.
    ''' </summary>
    Public ReadOnly Property HO_NumeroVCPU As SqlTypes.SqlInt16 ' Numero di CPU virtuali utilizzate dal server
        Get
            CaricaDatiOggettoHardware()
            Return (HO_NumeroVCPU_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_NumeroVCPU As SqlTypes.SqlInt16 ' Numero di CPU virtuali utilizzate dal server
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_NumeroVCPU_internal)
        End Get
    End Property

    ''' <summary>
    ''' SqlInt16 with no unit stated in this code; returned as stored.
    ''' </summary>
    Public ReadOnly Property HO_VelocitàCPU As SqlTypes.SqlInt16
        Get
            CaricaDatiOggettoHardware()
            Return (HO_VelocitàCPU_internal)
        End Get
    End Property

    ''' <summary>
    ''' VP speed, with the same type and range as HO_VelocitàCPU.
    ''' </summary>
    Public ReadOnly Property HO_VP_VelocitàCPU As SqlTypes.SqlInt16
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_VelocitàCPU_internal)
        End Get
    End Property

    ''' <summary>
    ''' Serial number entered for the hardware. The detected serial, the second serial and the
    ''' detected maker and model are kept in separate fields, so they can disagree.
    ''' </summary>
    Public ReadOnly Property HO_SerialNumber As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware()
            Return (HO_SerialNumber_internal) ' Serial number dell'hardware
        End Get
    End Property

    Public ReadOnly Property HO_VP_SerialNumber As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_SerialNumber_internal) ' Serial number dell'hardware
        End Get
    End Property

    ''' <summary>
    ''' Counterpart of HO_SerialNumber holding the value read from the hardware; nothing here
    ''' compares the two.
    ''' </summary>
    Public ReadOnly Property HO_SerialNumberRilevato As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware()
            Return (HO_SerialNumberRilevato_internal) ' Serial number (eventualmente) rilevato dall'hardware (ad es. via BIOS) 
        End Get
    End Property

    Public ReadOnly Property HO_VP_SerialNumberRilevato As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_SerialNumberRilevato_internal) ' Serial number (eventualmente) rilevato dall'hardware (ad es. via BIOS) 
        End Get
    End Property

    ''' <summary>
    ''' Second serial field, returned as stored with no derived meaning in this code.
    ''' </summary>
    Public ReadOnly Property HO_SerialNumber2 As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware()
            Return (HO_SerialNumber2_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_SerialNumber2 As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_SerialNumber2_internal)
        End Get
    End Property

    ''' <summary>
    ''' BIOS version and BIOS date are separate fields, the date being an SqlDateTime that may be
    ''' Null.
    ''' </summary>
    Public ReadOnly Property HO_VersioneBIOS As SqlTypes.SqlString ' Versione del BIOS del server
        Get
            CaricaDatiOggettoHardware()
            Return (HO_VersioneBIOS_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_VersioneBIOS As SqlTypes.SqlString ' Versione del BIOS del server
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_VersioneBIOS_internal)
        End Get
    End Property

    Public ReadOnly Property HO_DataBIOS As SqlTypes.SqlDateTime ' Data BIOS del server
        Get
            CaricaDatiOggettoHardware()
            Return (HO_DataBIOS_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_DataBIOS As SqlTypes.SqlDateTime ' Data BIOS del server
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_DataBIOS_internal)
        End Get
    End Property

    ''' <summary>
    ''' Returned as stored text; no transformation is applied in this getter.
    ''' </summary>
    Public ReadOnly Property HO_PasswordBIOS As SqlTypes.SqlString ' Password BIOS del server
        Get
            CaricaDatiOggettoHardware()
            Return (HO_PasswordBIOS_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_PasswordBIOS As SqlTypes.SqlString ' Password BIOS del server
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_PasswordBIOS_internal)
        End Get
    End Property

    ''' <summary>
    ''' Assigned and detected identifiers, here and in HO_MatricolaRilevata, are read independently;
    ''' any check that they match must be done by the caller.
    ''' </summary>
    Public ReadOnly Property HO_Matricola As SqlTypes.SqlString ' Matricola dell'azienda utilizzata per identificare il PC
        Get
            CaricaDatiOggettoHardware()
            Return (HO_Matricola_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_Matricola As SqlTypes.SqlString ' Matricola dell'azienda utilizzata per identificare il PC
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_Matricola_internal)
        End Get
    End Property

    Public ReadOnly Property HO_MatricolaRilevata As SqlTypes.SqlString ' Matricola dell'azienda (eventualmente) rilevata su questo Client hardware (ad es. via BIOS) 
        Get
            CaricaDatiOggettoHardware()
            Return (HO_MatricolaRilevata_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_MatricolaRilevata As SqlTypes.SqlString ' Matricola dell'azienda (eventualmente) rilevata su questo Client hardware (ad es. via BIOS) 
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_MatricolaRilevata_internal)
        End Get
    End Property

    ''' <summary>
    ''' Free-text notes for the hardware record, distinct from the per-flag notes further down.
    ''' </summary>
    Public ReadOnly Property HO_Note As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware()
            Return (HO_Note_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_Note As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_Note_internal)
        End Get
    End Property

    ''' <summary>
    ''' SqlGuid, so an unset identifier is Null. Comparing two SqlGuid values with = yields an
    ''' SqlBoolean, which is itself Null when either side is Null.
    ''' </summary>
    Public ReadOnly Property HO_UUID As SqlTypes.SqlGuid ' UUID assegnata al server
        Get
            CaricaDatiOggettoHardware()
            Return (HO_UUID_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_UUID As SqlTypes.SqlGuid ' UUID assegnata al server
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_UUID_internal)
        End Get
    End Property

    ''' <summary>
    ''' Detected identifier kept apart from the assigned HO_UUID, so the pair can be compared to
    ''' spot a mismatch.
    ''' </summary>
    Public ReadOnly Property HO_UUIDRilevato As SqlTypes.SqlGuid ' UUID riportata dall'hardware (il suo numero di serie)
        Get
            CaricaDatiOggettoHardware()
            Return (HO_UUIDRilevato_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_UUIDRilevato As SqlTypes.SqlGuid ' UUID riportata dall'hardware (il suo numero di serie)
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_UUIDRilevato_internal)
        End Get
    End Property

    ''' <summary>
    ''' Detected maker and model, below, are stored separately from the descriptive maker and model
    ''' that feed the extended description.
    ''' </summary>
    Public ReadOnly Property HO_DescrizioneProduttoreRilevata As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware()
            Return (HO_DescrizioneProduttoreRilevata_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_DescrizioneProduttoreRilevata As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_DescrizioneProduttoreRilevata_internal)
        End Get
    End Property

    Public ReadOnly Property HO_DescrizioneModelloRilevata As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware()
            Return (HO_DescrizioneModelloRilevata_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_DescrizioneModelloRilevata As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_DescrizioneModelloRilevata_internal)
        End Get
    End Property

    ''' <summary>
    ''' Identifier of the first flag entry. HO_DescrizioneFlag1Hardware turns it into text, and
    ''' HO_NoteFlag1Hardware carries notes stored alongside it.
    ''' </summary>
    Public ReadOnly Property HO_SIDFlag1Hardware As SqlTypes.SqlGuid ' Wildcard generico sull'hardware (per comodità generica)
        Get
            CaricaDatiOggettoHardware()
            Return (HO_SIDFlag1Hardware_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_SIDFlag1Hardware As SqlTypes.SqlGuid ' Wildcard generico sull'hardware (per comodità generica)
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_SIDFlag1Hardware_internal)
        End Get
    End Property

    ''' <summary>
    ''' Resolves the Flag1 identifier into a description lazily: after the loader runs,
    ''' CaricaDatiFlag1Hardware is called once with the organization SID, the identifier and the
    ''' description field. That field is what this and every later read return.
    ''' </summary>
    Public ReadOnly Property HO_DescrizioneFlag1Hardware As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware()
            If HO_SwDatiFlag1HardwareCaricati_internal = False Then
                HO_SwDatiFlag1HardwareCaricati_internal = True
                ' Passes the backing fields, which the loader call above has just filled, rather
                ' than going back through the properties.
                CaricaDatiFlag1Hardware(GB_SIDOrganizzazione_internal, HO_SIDFlag1Hardware_internal, HO_DescrizioneFlag1Hardware_internal)
            End If
            Return (HO_DescrizioneFlag1Hardware_internal)
        End Get
    End Property

    ''' <summary>
    ''' VP version of the Flag1 lookup, with its own flag so the two lookups run independently.
    ''' </summary>
    Public ReadOnly Property HO_VP_DescrizioneFlag1Hardware As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            If HO_VP_SwDatiFlag1HardwareCaricati_internal = False Then
                HO_VP_SwDatiFlag1HardwareCaricati_internal = True
                ' The organization SID is the same single field in both sets; only the flag
                ' identifier and the target description field switch to their VP versions.
                CaricaDatiFlag1Hardware(GB_SIDOrganizzazione_internal, HO_VP_SIDFlag1Hardware_internal, HO_VP_DescrizioneFlag1Hardware_internal)
            End If
            Return (HO_VP_DescrizioneFlag1Hardware_internal)
        End Get
    End Property

    ''' <summary>
    ''' Notes come straight from the loaded record, not from the lookup that produces the
    ''' description.
    ''' </summary>
    Public ReadOnly Property HO_NoteFlag1Hardware As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware()
            Return (HO_NoteFlag1Hardware_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_NoteFlag1Hardware As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_NoteFlag1Hardware_internal)
        End Get
    End Property

    ''' <summary>
    ''' Identifier for the second flag, resolved by HO_DescrizioneFlag2Hardware the same way Flag1
    ''' is.
    ''' </summary>
    Public ReadOnly Property HO_SIDFlag2Hardware As SqlTypes.SqlGuid ' Wildcard generico sull'hardware (per comodità generica)
        Get
            CaricaDatiOggettoHardware()
            Return (HO_SIDFlag2Hardware_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_SIDFlag2Hardware As SqlTypes.SqlGuid ' Wildcard generico sull'hardware (per comodità generica)
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_SIDFlag2Hardware_internal)
        End Get
    End Property

    ''' <summary>
    ''' Same once-only lookup pattern as Flag1, using CaricaDatiFlag2Hardware and the Flag2
    ''' identifier and fields.
    ''' </summary>
    Public ReadOnly Property HO_DescrizioneFlag2Hardware As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware()
            If HO_SwDatiFlag2HardwareCaricati_internal = False Then
                HO_SwDatiFlag2HardwareCaricati_internal = True
                CaricaDatiFlag2Hardware(GB_SIDOrganizzazione_internal, HO_SIDFlag2Hardware_internal, HO_DescrizioneFlag2Hardware_internal)
            End If
            Return (HO_DescrizioneFlag2Hardware_internal)
        End Get
    End Property

    ''' <summary>
    ''' VP Flag2 lookup, cached independently of the current-values one.
    ''' </summary>
    Public ReadOnly Property HO_VP_DescrizioneFlag2Hardware As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            ' The lowercase vp in the field name does not matter; VB is case-insensitive, so this
            ' is the VP Flag2 flag field.
            If HO_vp_SwDatiFlag2HardwareCaricati_internal = False Then
                HO_vp_SwDatiFlag2HardwareCaricati_internal = True
                CaricaDatiFlag2Hardware(GB_SIDOrganizzazione_internal, HO_VP_SIDFlag2Hardware_internal, HO_VP_DescrizioneFlag2Hardware_internal)
            End If
            Return (HO_VP_DescrizioneFlag2Hardware_internal)
        End Get
    End Property

    ''' <summary>
    ''' Flag2 notes returned as loaded.
    ''' </summary>
    Public ReadOnly Property HO_NoteFlag2Hardware As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware()
            Return (HO_NoteFlag2Hardware_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_NoteFlag2Hardware As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_NoteFlag2Hardware_internal)
        End Get
    End Property

    ''' <summary>
    ''' Identifier for the third flag, resolved by HO_DescrizioneFlag3Hardware.
    ''' </summary>
    Public ReadOnly Property HO_SIDFlag3Hardware As SqlTypes.SqlGuid ' Wildcard generico sull'hardware (per comodità generica)
        Get
            CaricaDatiOggettoHardware()
            Return (HO_SIDFlag3Hardware_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_SIDFlag3Hardware As SqlTypes.SqlGuid ' Wildcard generico sull'hardware (per comodità generica)
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_SIDFlag3Hardware_internal)
        End Get
    End Property

    ''' <summary>
    ''' Once-only lookup through CaricaDatiFlag3Hardware, following the same steps as Flag1 and
    ''' Flag2.
    ''' </summary>
    Public ReadOnly Property HO_DescrizioneFlag3Hardware As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware()
            If HO_SwDatiFlag3HardwareCaricati_internal = False Then
                HO_SwDatiFlag3HardwareCaricati_internal = True
                CaricaDatiFlag3Hardware(GB_SIDOrganizzazione_internal, HO_SIDFlag3Hardware_internal, HO_DescrizioneFlag3Hardware_internal)
            End If
            Return (HO_DescrizioneFlag3Hardware_internal)
        End Get
    End Property

    ''' <summary>
    ''' VP Flag3 lookup with its own flag field.
    ''' </summary>
    Public ReadOnly Property HO_VP_DescrizioneFlag3Hardware As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            If HO_VP_SwDatiFlag3HardwareCaricati_internal = False Then
                HO_VP_SwDatiFlag3HardwareCaricati_internal = True
                CaricaDatiFlag3Hardware(GB_SIDOrganizzazione_internal, HO_VP_SIDFlag3Hardware_internal, HO_VP_DescrizioneFlag3Hardware_internal)
            End If
            Return (HO_VP_DescrizioneFlag3Hardware_internal)
        End Get
    End Property

    ''' <summary>
    ''' Flag3 notes returned as loaded.
    ''' </summary>
    Public ReadOnly Property HO_NoteFlag3Hardware As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware()
            Return (HO_NoteFlag3Hardware_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_NoteFlag3Hardware As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_NoteFlag3Hardware_internal)
        End Get
    End Property

    ''' <summary>
    ''' The mobile-device fields that follow (IMEI, second IMEI, PUK, PIN and MSISDN) are returned
    ''' as stored text, with no validation or formatting in these getters.
    ''' </summary>
    Public ReadOnly Property HO_IMEI As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware()
            Return (HO_IMEI_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_IMEI As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_IMEI_internal)
        End Get
    End Property

    ''' <summary>
    ''' Second IMEI kept in its own field, independent of HO_IMEI.
    ''' </summary>
    Public ReadOnly Property HO_IMEI2 As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware()
            Return (HO_IMEI2_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_IMEI2 As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_IMEI2_internal)
        End Get
    End Property

    ''' <summary>
    ''' Stored text, as loaded.
    ''' </summary>
    Public ReadOnly Property HO_PUK As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware()
            Return (HO_PUK_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_PUK As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_PUK_internal)
        End Get
    End Property

    ''' <summary>
    ''' Stored text, as loaded.
    ''' </summary>
    Public ReadOnly Property HO_PIN As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware()
            Return (HO_PIN_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_PIN As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_PIN_internal)
        End Get
    End Property

    ''' <summary>
    ''' Stored text, as loaded.
    ''' </summary>
    Public ReadOnly Property HO_MSISDN As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware()
            Return (HO_MSISDN_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_MSISDN As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_MSISDN_internal)
        End Get
    End Property

    ''' <summary>
    ''' Login of the operator who last changed the record. It is the key for the image and
    ''' description lookups in the next properties.
    ''' </summary>
    Public ReadOnly Property HO_LoginOperatoreModifica As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware()
            Return (HO_LoginOperatoreModifica_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_LoginOperatoreModifica As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_LoginOperatoreModifica_internal)
        End Get
    End Property

    ''' <summary>
    ''' A plain String rather than an SqlString, filled once by CaricaImmagine64Operatore using the
    ''' organization SID and the modifying operator's login.
    ''' </summary>
    Public ReadOnly Property HO_LoginOperatoreModifica_Immagine64 As String
        Get
            CaricaDatiOggettoHardware()
            If HO_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal = False Then
                HO_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal = True
                ' Arguments are properties, not fields, so evaluating HO_LoginOperatoreModifica
                ' runs the current-values loader again before the lookup.
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, HO_LoginOperatoreModifica, HO_LoginOperatoreModifica_Immagine64_internal)
            End If
            Return (HO_LoginOperatoreModifica_Immagine64_internal)
        End Get
    End Property

    ''' <summary>
    ''' VP image lookup, keyed by the VP modifying login, so it shows the operator recorded in the
    ''' VP set; it has its own once-only flag.
    ''' </summary>
    Public ReadOnly Property HO_VP_LoginOperatoreModifica_Immagine64 As String
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            If HO_VP_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal = False Then
                HO_VP_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal = True
                CaricaImmagine64Operatore(GB_SIDOrganizzazione, HO_VP_LoginOperatoreModifica, HO_VP_LoginOperatoreModifica_Immagine64_internal)
            End If
            Return (HO_VP_LoginOperatoreModifica_Immagine64_internal)
        End Get
    End Property

    ''' <summary>
    ''' Operator description fetched once through CaricaDescrizioneOperatore, keyed the same way as
    ''' the image; the two lookups have separate flags, so reading one does not trigger the other.
    ''' </summary>
    Public ReadOnly Property HO_LoginOperatoreModifica_Descrizione As String
        Get
            CaricaDatiOggettoHardware()
            If HO_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal = False Then
                HO_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal = True
                CaricaDescrizioneOperatore(GB_SIDOrganizzazione, HO_LoginOperatoreModifica, HO_LoginOperatoreModifica_Descrizione_internal)
            End If
            Return (HO_LoginOperatoreModifica_Descrizione_internal)
        End Get
    End Property

    ''' <summary>
    ''' VP description lookup keyed by the VP modifying login.
    ''' </summary>
    Public ReadOnly Property HO_VP_LoginOperatoreModifica_Descrizione As String
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            If HO_VP_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal = False Then
                HO_VP_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal = True
                CaricaDescrizioneOperatore(GB_SIDOrganizzazione, HO_VP_LoginOperatoreModifica, HO_VP_LoginOperatoreModifica_Descrizione_internal)
            End If
            Return (HO_VP_LoginOperatoreModifica_Descrizione_internal)
        End Get
    End Property

    ''' <summary>
    ''' Stored change date, paired with HO_LoginOperatoreModifica; Null stays Null.
    ''' </summary>
    Public ReadOnly Property HO_DataModifica As SqlTypes.SqlDateTime ' Specifica la data dell'ultima modifica in cui e' stato modificato il record dell'hardware
        Get
            CaricaDatiOggettoHardware()
            Return (HO_DataModifica_internal)
        End Get
    End Property

    Public ReadOnly Property HO_VP_DataModifica As SqlTypes.SqlDateTime ' Specifica la data dell'ultima modifica in cui e' stato modificato il record dell'hardware
        Get
            CaricaDatiOggettoHardware_ValoriPrecedenti()
            Return (HO_VP_DataModifica_internal)
        End Get
    End Property

    ''' <summary>
    ''' Creation login returned as loaded, with no image or description lookup alongside it.
    ''' </summary>
    Public ReadOnly Property HO_LoginOperatoreCreazione As SqlTypes.SqlString
        Get
            CaricaDatiOggettoHardware()
            Return (HO_LoginOperatoreCreazione_internal)
        End Get
    End Property

#End Region

End Class
