''' <summary>
''' Builds the INSERT of one changed field into the value tables of the modification logs
''' (StoricoChiamateLogModificheValori, HardwareLogModificheValori, PostazioniLogModificheValori),
''' under the ProgressivoModifica of the log row the caller has just written. Each function takes the
''' old value first and then the new one; Nothing becomes NULL.
''' </summary>
Friend Module FunzioniLogModifiche

    ''' <summary>
    ''' Nothing becomes the bare keyword NULL. Any other string, including an empty one, goes
    ''' through FormattaStringaPerQuerySQL and is wrapped in single quotes, so a blank value and a
    ''' missing one stay distinct in the log.
    ''' </summary>
    Private Function Testo(ByVal Valore As String) As String
        If Valore Is Nothing Then Return "NULL"
        Return "'" & FormattaStringaPerQuerySQL(Valore) & "'"
    End Function

    ''' <summary>
    ''' Nothing becomes NULL. Otherwise the text from BinaryToSQLString is placed in the statement
    ''' without quotes, so it has to be a complete SQL literal by itself.
    ''' </summary>
    Private Function Binario(ByVal Valore As Byte()) As String
        If Valore Is Nothing Then Return "NULL"
        Return BinaryToSQLString(Valore)
    End Function

    ''' <summary>
    ''' Builds everything up to the two logged values: the column list ends with Colonne, and the
    ''' values end with a trailing ", ". The caller must append exactly two values in the order
    ''' Colonne names them, then ")". For example, call 17, modification 3 and field code 5 end the
    ''' prefix with "17, 3, 5, ". CInt stores the enum's number, not its name.
    ''' </summary>
    Private Function TestaChiamata(ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoChiamata As System.Data.SqlTypes.SqlGuid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal ProgressivoModifica As Integer, ByVal CodiceCampo As CodiceCampoModificatoInChiamata, ByVal Colonne As String) As String
        Return "insert into StoricoChiamateLogModificheValori" & _
               " (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica, CodiceCampoModificato, " & Colonne & ")" & _
               " values ('" & SIDOrganizzazione.ToString & "', '" & SIDTipoChiamata.ToString & "', " & AnnoRiferimento.ToString & ", " & _
               NumeroChiamata.ToString & ", " & ProgressivoModifica.ToString & ", " & CInt(CodiceCampo).ToString & ", "
    End Function

    ''' <summary>
    ''' The old and new strings go to the ValoreStringa columns, in that order, inside the prefix's
    ''' open values list.
    ''' </summary>
    Public Function StringaModificaChiamataTesto(ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoChiamata As System.Data.SqlTypes.SqlGuid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal ProgressivoModifica As Integer, ByVal CodiceCampo As CodiceCampoModificatoInChiamata, ByVal ValoreVecchio As String, ByVal ValoreNuovo As String) As String
        Return TestaChiamata(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica, CodiceCampo, "ValoreStringaVecchio, ValoreStringaNuovo") & _
               Testo(ValoreVecchio) & ", " & Testo(ValoreNuovo) & ")"
    End Function

    ''' <summary>
    ''' Date cannot be Nothing, so this variant has no NULL path. Both values always pass through
    ''' TimeToSQLString.
    ''' </summary>
    Public Function StringaModificaChiamataData(ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoChiamata As System.Data.SqlTypes.SqlGuid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal ProgressivoModifica As Integer, ByVal CodiceCampo As CodiceCampoModificatoInChiamata, ByVal ValoreVecchio As Date, ByVal ValoreNuovo As Date) As String
        Return TestaChiamata(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica, CodiceCampo, "ValoreDataVecchio, ValoreDataNuovo") & _
               TimeToSQLString(ValoreVecchio) & ", " & TimeToSQLString(ValoreNuovo) & ")"
    End Function

    ''' <summary>
    ''' SIDs are logged as binary through Binario, so a Nothing SID on either side is recorded as
    ''' NULL.
    ''' </summary>
    Public Function StringaModificaChiamataSID(ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoChiamata As System.Data.SqlTypes.SqlGuid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal ProgressivoModifica As Integer, ByVal CodiceCampo As CodiceCampoModificatoInChiamata, ByVal ValoreVecchio As Byte(), ByVal ValoreNuovo As Byte()) As String
        Return TestaChiamata(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica, CodiceCampo, "ValoreSIDVecchio, ValoreSIDNuovo") & _
               Binario(ValoreVecchio) & ", " & Binario(ValoreNuovo) & ")"
    End Function

    ''' <summary>
    ''' Shared prefix for the hardware and workstation logs. Tabella and ColonnaChiave are inserted
    ''' verbatim as identifiers, and the callers in this module pass only fixed names. CodiceCampo
    ''' is Integer, so each caller's enum is widened to its number. The trailing ", " works as in
    ''' TestaChiamata.
    ''' </summary>
    Private Function TestaOggetto(ByVal Tabella As String, ByVal ColonnaChiave As String, ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, ByVal SIDOggetto As System.Data.SqlTypes.SqlGuid, ByVal ProgressivoModifica As Integer, ByVal CodiceCampo As Integer, ByVal Colonne As String) As String
        Return "insert into " & Tabella & " (SIDOrganizzazione, " & ColonnaChiave & ", ProgressivoModifica, CodiceCampoModificato, " & Colonne & ")" & _
               " values ('" & SIDOrganizzazione.ToString & "', '" & SIDOggetto.ToString & "', " & ProgressivoModifica.ToString & ", " & CodiceCampo.ToString & ", "
    End Function

    ''' <summary>
    ''' The key column is SIDHardware. The field code comes from CodiceCampoModificatoInHardware.
    ''' </summary>
    Public Function StringaModificaHardwareTesto(ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, ByVal SIDHardware As System.Data.SqlTypes.SqlGuid, ByVal ProgressivoModifica As Integer, ByVal CodiceCampo As CodiceCampoModificatoInHardware, ByVal ValoreVecchio As String, ByVal ValoreNuovo As String) As String
        Return TestaOggetto("HardwareLogModificheValori", "SIDHardware", SIDOrganizzazione, SIDHardware, ProgressivoModifica, CodiceCampo, "ValoreStringaVecchio, ValoreStringaNuovo") & _
               Testo(ValoreVecchio) & ", " & Testo(ValoreNuovo) & ")"
    End Function

    ''' <summary>
    ''' As with calls, dates always produce a literal through TimeToSQLString, never NULL.
    ''' </summary>
    Public Function StringaModificaHardwareData(ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, ByVal SIDHardware As System.Data.SqlTypes.SqlGuid, ByVal ProgressivoModifica As Integer, ByVal CodiceCampo As CodiceCampoModificatoInHardware, ByVal ValoreVecchio As Date, ByVal ValoreNuovo As Date) As String
        Return TestaOggetto("HardwareLogModificheValori", "SIDHardware", SIDOrganizzazione, SIDHardware, ProgressivoModifica, CodiceCampo, "ValoreDataVecchio, ValoreDataNuovo") & _
               TimeToSQLString(ValoreVecchio) & ", " & TimeToSQLString(ValoreNuovo) & ")"
    End Function

    ''' <summary>
    ''' Same layout as the hardware text variant, written to PostazioniLogModificheValori under
    ''' SIDPostazione.
    ''' </summary>
    Public Function StringaModificaPostazioneTesto(ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, ByVal SIDPostazione As System.Data.SqlTypes.SqlGuid, ByVal ProgressivoModifica As Integer, ByVal CodiceCampo As CodiceCampoModificatoInPostazione, ByVal ValoreVecchio As String, ByVal ValoreNuovo As String) As String
        Return TestaOggetto("PostazioniLogModificheValori", "SIDPostazione", SIDOrganizzazione, SIDPostazione, ProgressivoModifica, CodiceCampo, "ValoreStringaVecchio, ValoreStringaNuovo") & _
               Testo(ValoreVecchio) & ", " & Testo(ValoreNuovo) & ")"
    End Function

    ''' <summary>
    ''' Binary values here go to the ValoreVarbinary columns, not the ValoreSID columns used for
    ''' calls, although both pass through Binario.
    ''' </summary>
    Public Function StringaModificaPostazioneVarbinary(ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, ByVal SIDPostazione As System.Data.SqlTypes.SqlGuid, ByVal ProgressivoModifica As Integer, ByVal CodiceCampo As CodiceCampoModificatoInPostazione, ByVal ValoreVecchio As Byte(), ByVal ValoreNuovo As Byte()) As String
        Return TestaOggetto("PostazioniLogModificheValori", "SIDPostazione", SIDOrganizzazione, SIDPostazione, ProgressivoModifica, CodiceCampo, "ValoreVarbinaryVecchio, ValoreVarbinaryNuovo") & _
               Binario(ValoreVecchio) & ", " & Binario(ValoreNuovo) & ")"
    End Function

End Module
