' Turns one logged field change into an HTML fragment for display: a field label, the old value
' struck through in gray, a lowercase connective word, and the new value in bold maroon. A single
' Select Case on the change code picks the label and decides how to render the two values. Each
' value is shown as encoded text, as a description looked up with SIDOrganizzazione_internal, as a
' formatted date, or as StringaNulla_internal when the value marks an absence. The string
' arguments are encoded once before the Select, so every branch works on already-encoded text.
' Each branch reads only the argument pair it needs.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.StoredProcedures.StoredProcedures
Imports LanleRix.StoredProcedures
Imports LanleRix.StoredProcedures.StoredProcedures
Imports LanleRix.ModuliComuni.FunzioniComuniClient
Imports LanleRix.ModuliComuni.FunzioniComuniClient.UtilitàStringhe
Imports LanleRix.ModuliComuni.FunzioniComuniClient.EventLog
Imports LanleRix.ModuliComuni.ComputerDaLogin

Partial Public Class FormLogModifiche
    Inherits System.Windows.Forms.Form

#Region " Proprietà "
#Region " Variabili locali "
#End Region
#End Region

    ''' <summary>
    ''' Callers always pass all five arguments. Text and lookup branches read only the two strings.
    ''' DATA_DOCUMENTO, DATA_DECORRENZA_GARANZIA and DATA_BIOS read only the two dates, so the
    ''' unused pair can be any value of its type. The result contains HTML tags and entities, so it
    ''' renders as intended only in an HTML-aware display.
    ''' </summary>
    Public Function NomeCampoHardwareModificato350(ByVal CodiceCampoModificato As CodiceCampoModificatoInHardware350, ByVal ValoreStringaVecchio As String, ByVal ValoreStringaNuovo As String, ByVal ValoreDataVecchio As DateTime, ByVal ValoreDataNuovo As DateTime) As String
        ' The Select has no Case Else, so this starting value is what the function returns for a
        ' code that no branch handles.
        Dim CampoModificato As String = ""

        ' Opens the gray strike-through span for the old value. Every branch appends exactly one
        ' DelEnd after the old value, which closes it, so the del and font tags stay balanced.
        Dim DelStart As String = "<del><font color=""gray"">"
        ' Closes the old-value span, then adds a non-breaking space, My.Resources.A in lowercase
        ' and in black, and another non-breaking space. It then opens the bold maroon span for the
        ' new value. ToLower runs at call time, so the resource text can be stored with any
        ' capitalization.
        Dim DelEnd As String = "</font></del>&nbsp;<font color=""black"">" & My.Resources.A.ToLower & "</font>&nbsp;<font color=""maroon""><strong>"
        ' Closes the strong and font tags that DelEnd left open. Every branch appends it after the
        ' new value as the last piece.
        Dim InsEnd As String = "</strong></font>"
        ' Both strings go through CodificaValore before any branch runs. The plain-text branches,
        ' the lookup calls and the UUID comparisons therefore all receive the encoded text, not
        ' the raw argument. The DateTime arguments are not encoded; the date branches format them
        ' instead.
        ValoreStringaVecchio = CodificaValore(ValoreStringaVecchio)
        ValoreStringaNuovo = CodificaValore(ValoreStringaNuovo)

        ' Every branch follows three steps: the label, a space, My.Resources.da, a space and
        ' DelStart; then the old value and DelEnd; then the new value and InsEnd. For HOSTNAME
        ' with old PC01 and new PC02, the result is the Nome_NetBIOS label, a space, the da text
        ' and a space. Then comes PC01 in the gray strike-through span, the separator with the
        ' lowercased A text, and PC02 in the bold maroon span.
        Select Case CodiceCampoModificato

            Case CodiceCampoModificatoInHardware350.DESCRIZIONE_OGGETTO                 '1
                ' This is the plain-text pattern that most branches share. The output holds
                ' whatever CodificaValore returned, with no placeholder substitution, unlike the
                ' date and UUID branches.
                CampoModificato = My.Resources.Descrizione_oggetto & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd

            Case CodiceCampoModificatoInHardware350.ASSISTENZA
                CampoModificato = My.Resources.Attiva_assistenza & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd

            Case CodiceCampoModificatoInHardware350.RILEVAZIONE_AUTOMATICA
                CampoModificato = My.Resources.Abilita_rilevazione_automatica & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd

            ' This is the worked example from the Select above. Only the label resource changes
            ' from one plain-text branch to the next.
            Case CodiceCampoModificatoInHardware350.HOSTNAME
                CampoModificato = My.Resources.Nome_NetBIOS & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd

            Case CodiceCampoModificatoInHardware350.DOMINIO
                CampoModificato = My.Resources.Dominio & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd

            Case CodiceCampoModificatoInHardware350.TIPO_HARDWARE
                CampoModificato = My.Resources.Tipo_hardware & " " & My.Resources.da & " " & DelStart
                ' In the lookup pattern, the output holds the text that
                ' RecuperaDescrizioneTipoHardware returns for the value within
                ' SIDOrganizzazione_internal, not the stored value. The lookup runs twice, old
                ' value first, then new, which matches the order of the spans. Its result is
                ' appended as returned, without a second pass through CodificaValore.
                CampoModificato = CampoModificato & RecuperaDescrizioneTipoHardware(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelEnd
                CampoModificato = CampoModificato & RecuperaDescrizioneTipoHardware(SIDOrganizzazione_internal, ValoreStringaNuovo) & InsEnd

            Case CodiceCampoModificatoInHardware350.PRODUTTORE
                CampoModificato = My.Resources.Produttore_hardware & " " & My.Resources.da & " " & DelStart
                ' The value passed to RecuperaDescrizioneProduttore is the encoded string, so the
                ' lookup sees what CodificaValore produced rather than the original argument.
                CampoModificato = CampoModificato & RecuperaDescrizioneProduttore(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelEnd
                CampoModificato = CampoModificato & RecuperaDescrizioneProduttore(SIDOrganizzazione_internal, ValoreStringaNuovo) & InsEnd

            Case CodiceCampoModificatoInHardware350.MODELLO
                CampoModificato = My.Resources.Modello_hardware & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & RecuperaDescrizioneModello(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelEnd
                CampoModificato = CampoModificato & RecuperaDescrizioneModello(SIDOrganizzazione_internal, ValoreStringaNuovo) & InsEnd


            ' PRODUTTORE_RILEVATO and MODELLO_RILEVATO differ from PRODUTTORE and MODELLO: they
            ' show the stored text directly and make no lookup call.
            Case CodiceCampoModificatoInHardware350.PRODUTTORE_RILEVATO
                CampoModificato = My.Resources.Descrizione_produttore_rilevata & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd


            Case CodiceCampoModificatoInHardware350.MODELLO_RILEVATO
                CampoModificato = My.Resources.Descrizione_modello_rilevata & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd
            ' Both inheritance settings show the encoded strings exactly as the caller passed
            ' them. No lookup turns the stored value into a label.
            Case CodiceCampoModificatoInHardware350.EREDITA_PROPRIETARIO_POSTAZIONE
                CampoModificato = My.Resources.Eredita_proprietario_da_postazione & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd
            Case CodiceCampoModificatoInHardware350.EREDITA_CENTROCOSTO_PROPRIETARIO
                CampoModificato = My.Resources.Eredita_centri_di_costo_da_proprietario & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd

            ' PROPRIETARIO resolves both values through RecuperaDescrizionePostazioneProprietario.
            ' The two Eredita branches just above show raw text instead.
            Case CodiceCampoModificatoInHardware350.PROPRIETARIO
                CampoModificato = My.Resources.Proprietario & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & RecuperaDescrizionePostazioneProprietario(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelEnd
                CampoModificato = CampoModificato & RecuperaDescrizionePostazioneProprietario(SIDOrganizzazione_internal, ValoreStringaNuovo) & InsEnd


            ' COSTO_1, COSTO_2 and COSTO_3 each have their own label and their own lookup
            ' function. Nothing here derives the level from the code, so any further level would
            ' need its own Case.
            Case CodiceCampoModificatoInHardware350.COSTO_1
                CampoModificato = My.Resources.Centro_di_costo & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & RecuperaDescrizioneCentroCosto(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelEnd
                CampoModificato = CampoModificato & RecuperaDescrizioneCentroCosto(SIDOrganizzazione_internal, ValoreStringaNuovo) & InsEnd

            Case CodiceCampoModificatoInHardware350.COSTO_2
                CampoModificato = My.Resources.Centro_di_sub_costo & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & RecuperaDescrizioneCentroSubCosto(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelEnd
                CampoModificato = CampoModificato & RecuperaDescrizioneCentroSubCosto(SIDOrganizzazione_internal, ValoreStringaNuovo) & InsEnd

            Case CodiceCampoModificatoInHardware350.COSTO_3
                CampoModificato = My.Resources.Centro_di_sub_sub_costo & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & RecuperaDescrizioneCentroSubSubCosto(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelEnd
                CampoModificato = CampoModificato & RecuperaDescrizioneCentroSubSubCosto(SIDOrganizzazione_internal, ValoreStringaNuovo) & InsEnd

            ' FORNITORE_SUPPORTO and FORNITORE_ACQUISTO share RecuperaDescrizioneFornitore and
            ' differ only in the label resource. A change to how suppliers are described affects
            ' both.
            Case CodiceCampoModificatoInHardware350.FORNITORE_SUPPORTO
                CampoModificato = My.Resources.Fornitore_supporto & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & RecuperaDescrizioneFornitore(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelEnd
                CampoModificato = CampoModificato & RecuperaDescrizioneFornitore(SIDOrganizzazione_internal, ValoreStringaNuovo) & InsEnd

            Case CodiceCampoModificatoInHardware350.CONTRATTO
                CampoModificato = My.Resources.Contratto & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & RecuperaDescrizioneContratto(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelEnd
                CampoModificato = CampoModificato & RecuperaDescrizioneContratto(SIDOrganizzazione_internal, ValoreStringaNuovo) & InsEnd

            ' PRIORITÀ and COPERTURA each call their own lookup function. The Tipo_ prefix on
            ' their resources affects only the label text, not which value is looked up.
            Case CodiceCampoModificatoInHardware350.PRIORITÀ
                CampoModificato = My.Resources.Tipo_priorità & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & RecuperaDescrizionePriorità(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelEnd
                CampoModificato = CampoModificato & RecuperaDescrizionePriorità(SIDOrganizzazione_internal, ValoreStringaNuovo) & InsEnd

            Case CodiceCampoModificatoInHardware350.COPERTURA
                CampoModificato = My.Resources.Tipo_copertura & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & RecuperaDescrizioneCopertura(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelEnd
                CampoModificato = CampoModificato & RecuperaDescrizioneCopertura(SIDOrganizzazione_internal, ValoreStringaNuovo) & InsEnd

            ' This uses the same supplier lookup as FORNITORE_SUPPORTO; only the label resource is
            ' different.
            Case CodiceCampoModificatoInHardware350.FORNITORE_ACQUISTO
                CampoModificato = My.Resources.Fornitore_acquisto & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & RecuperaDescrizioneFornitore(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelEnd
                CampoModificato = CampoModificato & RecuperaDescrizioneFornitore(SIDOrganizzazione_internal, ValoreStringaNuovo) & InsEnd

            ' The first-level and second-level group types call separate functions,
            ' RecuperaDescrizioneTipoGruppoSupporto1 and RecuperaDescrizioneTipoGruppoSupporto2.
            ' GRUPPO below uses RecuperaDescrizioneGruppoSupporto.
            Case CodiceCampoModificatoInHardware350.TIPO_GRUPPO_primo_LIVELLO
                CampoModificato = My.Resources.Tipo_di_gruppo_di_supporto_di_primo_livello & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & RecuperaDescrizioneTipoGruppoSupporto1(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelEnd
                CampoModificato = CampoModificato & RecuperaDescrizioneTipoGruppoSupporto1(SIDOrganizzazione_internal, ValoreStringaNuovo) & InsEnd

            Case CodiceCampoModificatoInHardware350.TIPO_GRUPPO_secondo_LIVELLO
                CampoModificato = My.Resources.Tipo_di_gruppo_di_supporto_di_secondo_livello & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & RecuperaDescrizioneTipoGruppoSupporto2(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelEnd
                CampoModificato = CampoModificato & RecuperaDescrizioneTipoGruppoSupporto2(SIDOrganizzazione_internal, ValoreStringaNuovo) & InsEnd

            Case CodiceCampoModificatoInHardware350.GRUPPO
                CampoModificato = My.Resources.Gruppo_supporto & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & RecuperaDescrizioneGruppoSupporto(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelEnd
                CampoModificato = CampoModificato & RecuperaDescrizioneGruppoSupporto(SIDOrganizzazione_internal, ValoreStringaNuovo) & InsEnd

            ' CODICE_DOCUMENTO is plain text. Its companion DATA_DOCUMENTO, next, follows the date
            ' pattern instead.
            Case CodiceCampoModificatoInHardware350.CODICE_DOCUMENTO
                CampoModificato = My.Resources.Codice_documento & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd

            ' In the date pattern, only the two DateTime arguments are used and both strings are
            ' ignored. Each side is tested on its own, so a change from no date to a real date
            ' shows StringaNulla_internal in the gray span and the formatted date in the maroon
            ' span.
            Case CodiceCampoModificatoInHardware350.DATA_DOCUMENTO
                CampoModificato = My.Resources.Data_documento & " " & My.Resources.da & " " & DelStart
                ' A value equal to SqlDateTime.MinValue is treated as no date. Any other value is
                ' passed to the Visual Basic Format function with FormatoDataOraLunga_internal, so
                ' FormatoDataOraLunga_internal alone decides how the date text looks.
                If (ValoreDataVecchio <> SqlTypes.SqlDateTime.MinValue) Then
                    CampoModificato = CampoModificato & Format(ValoreDataVecchio, FormatoDataOraLunga_internal) & DelEnd
                Else
                    ' StringaNulla_internal replaces the missing old date. DelEnd still follows,
                    ' so the gray span closes and the separator appears as usual.
                    CampoModificato = CampoModificato & StringaNulla_internal & DelEnd
                End If
                ' The new date is tested independently of the old one, so both sides, either side
                ' or neither side can show StringaNulla_internal.
                If (ValoreDataNuovo <> SqlTypes.SqlDateTime.MinValue) Then
                    CampoModificato = CampoModificato & Format(ValoreDataNuovo, FormatoDataOraLunga_internal) & InsEnd
                Else
                    CampoModificato = CampoModificato & StringaNulla_internal & InsEnd
                End If

            ' This repeats the DATA_DOCUMENTO date pattern, including the SqlDateTime.MinValue
            ' test on each side, with a different label.
            Case CodiceCampoModificatoInHardware350.DATA_DECORRENZA_GARANZIA
                CampoModificato = My.Resources.Data_decorrenza_garanzia & " " & My.Resources.da & " " & DelStart
                If (ValoreDataVecchio <> SqlTypes.SqlDateTime.MinValue) Then
                    CampoModificato = CampoModificato & Format(ValoreDataVecchio, FormatoDataOraLunga_internal) & DelEnd
                Else
                    CampoModificato = CampoModificato & StringaNulla_internal & DelEnd
                End If
                If (ValoreDataNuovo <> SqlTypes.SqlDateTime.MinValue) Then
                    CampoModificato = CampoModificato & Format(ValoreDataNuovo, FormatoDataOraLunga_internal) & InsEnd
                Else
                    CampoModificato = CampoModificato & StringaNulla_internal & InsEnd
                End If

            ' The month count arrives as a string, so it appears exactly as passed, with no
            ' numeric formatting and no unit added.
            Case CodiceCampoModificatoInHardware350.MESI_GARANZIA
                CampoModificato = My.Resources.Mesi_di_garanzia & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd

            Case CodiceCampoModificatoInHardware350.SO
                CampoModificato = My.Resources.Sistema_operativo & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd

            Case CodiceCampoModificatoInHardware350.VERSIONE_SO
                CampoModificato = My.Resources.Versione_del_sistema_operativo & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd

            Case CodiceCampoModificatoInHardware350.SP_SO
                CampoModificato = My.Resources.Service_pack_del_sistema_operativo & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd

            Case CodiceCampoModificatoInHardware350.LINGUA_SO
                CampoModificato = My.Resources.Lingua_del_sistema_operativo & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd

            ' RAM, CPU count, core count and VCPU count all show the passed strings. Unlike
            ' VELOCITÀ_CPU, no unit is appended to the label.
            Case CodiceCampoModificatoInHardware350.MEMORIA_RAM
                CampoModificato = My.Resources.RAM & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd

            Case CodiceCampoModificatoInHardware350.MODELLO_CPU
                CampoModificato = My.Resources.Modello_CPU & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd

            Case CodiceCampoModificatoInHardware350.NUMERO_CPU
                CampoModificato = My.Resources.Numero_CPU & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd

            Case CodiceCampoModificatoInHardware350.NUMERO_CORE
                CampoModificato = My.Resources.Numero_core & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd

            ' NUMERO_VCPU is a separate code from NUMERO_CPU and NUMERO_CORE. Each of the three
            ' has its own label and shows only its own pair of strings.
            Case CodiceCampoModificatoInHardware350.NUMERO_VCPU
                CampoModificato = My.Resources.Numero_VCPU & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd

            Case CodiceCampoModificatoInHardware350.VELOCITÀ_CPU
                ' This is the only label that carries a unit. The Mhz resource is lowercased and
                ' placed in parentheses between the label and the da text.
                CampoModificato = My.Resources.Velocità_CPU & " (" & My.Resources.Mhz.ToLower & ") " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd

            Case CodiceCampoModificatoInHardware350.MAC
                CampoModificato = My.Resources.Indirizzo_MAC & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd

            ' IPv4 and IPv6 addresses are separate codes with separate labels. Each shows only the
            ' pair of strings passed for that code.
            Case CodiceCampoModificatoInHardware350.IP
                CampoModificato = My.Resources.Indirizzo_IPv4 & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd

            Case CodiceCampoModificatoInHardware350.IPV6
                CampoModificato = My.Resources.Indirizzo_IPv6 & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd

            Case CodiceCampoModificatoInHardware350.MATRICOLA
                CampoModificato = My.Resources.Matricola & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd

            Case CodiceCampoModificatoInHardware350.NUMERO_DI_SERIE
                CampoModificato = My.Resources.Numero_di_serie & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd

            Case CodiceCampoModificatoInHardware350.NUMERO_DI_SERIE2
                ' The second serial number reuses the Numero_di_serie resource and appends the
                ' literal (2), so it needs no resource of its own. IMEI2 below uses the same
                ' approach with a literal label.
                CampoModificato = My.Resources.Numero_di_serie & " (2) " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd

            ' The detected registration number and serial number are separate codes from the
            ' entered ones, and they show their text directly.
            Case CodiceCampoModificatoInHardware350.MATRICOLA_RILEVATA
                CampoModificato = My.Resources.Matricola_rilevata & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd

            Case CodiceCampoModificatoInHardware350.NUMERO_DI_SERIE_RILEVATO
                CampoModificato = My.Resources.Numero_di_serie_rilevato & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd
            ' UUID_RILEVATO below repeats this branch with a different label.
            Case CodiceCampoModificatoInHardware350.UUID
                CampoModificato = My.Resources.UUID & " " & My.Resources.da & " " & DelStart
                ' The encoded old string is compared with the literal in the condition. On a
                ' match, StringaNulla_internal is shown instead of the value. The test runs on the
                ' output of CodificaValore, not on the raw argument.
                If ValoreStringaVecchio <> "00000000-0000-0000-0000-000000000000" Then
                    CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                Else
                    ' DelEnd is still appended after the placeholder, so the old-value span closes
                    ' as in every other branch.
                    CampoModificato = CampoModificato & StringaNulla_internal & DelEnd
                End If
                ' The new UUID is tested on its own against the same literal, so each side can
                ' independently show StringaNulla_internal.
                If ValoreStringaNuovo <> "00000000-0000-0000-0000-000000000000" Then
                    CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd
                Else
                    CampoModificato = CampoModificato & StringaNulla_internal & InsEnd
                End If

            ' This mirrors the UUID branch exactly, including both literal comparisons, and
            ' differs only in the UUID_rilevato label.
            Case CodiceCampoModificatoInHardware350.UUID_RILEVATO
                CampoModificato = My.Resources.UUID_rilevato & " " & My.Resources.da & " " & DelStart
                If ValoreStringaVecchio <> "00000000-0000-0000-0000-000000000000" Then
                    CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                Else
                    CampoModificato = CampoModificato & StringaNulla_internal & DelEnd
                End If
                If ValoreStringaNuovo <> "00000000-0000-0000-0000-000000000000" Then
                    CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd
                Else
                    CampoModificato = CampoModificato & StringaNulla_internal & InsEnd
                End If

            ' NOTE is plain text. The whole encoded note is inserted without truncation, so a long
            ' note yields a long fragment.
            Case CodiceCampoModificatoInHardware350.NOTE
                CampoModificato = My.Resources.Note & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd

            ' VERSIONE_BIOS is plain text, while DATA_BIOS, next, uses the date pattern.
            Case CodiceCampoModificatoInHardware350.VERSIONE_BIOS
                CampoModificato = My.Resources.Versione_BIOS & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd

            ' The BIOS date uses the same SqlDateTime.MinValue test on each side as the document
            ' and warranty dates.
            Case CodiceCampoModificatoInHardware350.DATA_BIOS
                CampoModificato = My.Resources.Data_BIOS & " " & My.Resources.da & " " & DelStart
                If (ValoreDataVecchio <> SqlTypes.SqlDateTime.MinValue) Then
                    CampoModificato = CampoModificato & Format(ValoreDataVecchio, FormatoDataOraLunga_internal) & DelEnd
                Else
                    CampoModificato = CampoModificato & StringaNulla_internal & DelEnd
                End If
                If (ValoreDataNuovo <> SqlTypes.SqlDateTime.MinValue) Then
                    CampoModificato = CampoModificato & Format(ValoreDataNuovo, FormatoDataOraLunga_internal) & InsEnd
                Else
                    CampoModificato = CampoModificato & StringaNulla_internal & InsEnd
                End If

            Case CodiceCampoModificatoInHardware350.PASSWORD_BIOS
                CampoModificato = My.Resources.Password_BIOS & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd

            Case CodiceCampoModificatoInHardware350.IMEI
                ' IMEI, IMEI2, PIN, PUK and MSISDN use fixed string literals as labels instead of
                ' My.Resources entries, so changing resources does not alter these labels. Only
                ' the da and A words around them come from resources.
                CampoModificato = "IMEI " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd

            Case CodiceCampoModificatoInHardware350.IMEI2
                ' IMEI2 appends the literal (2) to its label, as NUMERO_DI_SERIE2 does.
                CampoModificato = "IMEI (2) " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd

            Case CodiceCampoModificatoInHardware350.PIN
                CampoModificato = "PIN " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd

            Case CodiceCampoModificatoInHardware350.PUK
                CampoModificato = "PUK " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd

            Case CodiceCampoModificatoInHardware350.MSISDN
                CampoModificato = "MSISDN " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd

            ' In the flag pattern, FLAG1, FLAG2 and FLAG3 each resolve both values through their
            ' own RecuperaDescrizioneFlag…Hardware function. The matching NOTEFLAG codes show
            ' their note text directly.
            Case CodiceCampoModificatoInHardware350.FLAG1
                CampoModificato = My.Resources.Flag1 & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & RecuperaDescrizioneFlag1Hardware(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelEnd
                CampoModificato = CampoModificato & RecuperaDescrizioneFlag1Hardware(SIDOrganizzazione_internal, ValoreStringaNuovo) & InsEnd

            ' The note attached to FLAG1 is inserted as the encoded string, with no lookup.
            Case CodiceCampoModificatoInHardware350.NOTEFLAG1
                CampoModificato = My.Resources.Note_Flag1 & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd

            Case CodiceCampoModificatoInHardware350.FLAG2
                CampoModificato = My.Resources.Flag2 & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & RecuperaDescrizioneFlag2Hardware(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelEnd
                CampoModificato = CampoModificato & RecuperaDescrizioneFlag2Hardware(SIDOrganizzazione_internal, ValoreStringaNuovo) & InsEnd

            ' The note attached to FLAG2 is plain text, like NOTEFLAG1 and NOTEFLAG3.
            Case CodiceCampoModificatoInHardware350.NOTEFLAG2
                CampoModificato = My.Resources.Note_Flag2 & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd

            Case CodiceCampoModificatoInHardware350.FLAG3
                CampoModificato = My.Resources.Flag3 & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & RecuperaDescrizioneFlag3Hardware(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelEnd
                CampoModificato = CampoModificato & RecuperaDescrizioneFlag3Hardware(SIDOrganizzazione_internal, ValoreStringaNuovo) & InsEnd

            Case CodiceCampoModificatoInHardware350.NOTEFLAG3
                CampoModificato = My.Resources.Note_Flag3 & " " & My.Resources.da & " " & DelStart
                CampoModificato = CampoModificato & ValoreStringaVecchio & DelEnd
                CampoModificato = CampoModificato & ValoreStringaNuovo & InsEnd

        End Select
        ' Every matched branch appends at least DelStart, DelEnd and InsEnd, so its result is
        ' never empty. An empty return therefore means the code matched no Case.
        Return CampoModificato
    End Function

End Class
