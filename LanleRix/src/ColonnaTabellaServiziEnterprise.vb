' Describes one column of a table of enterprise services. The constructor maps an enumeration
' value to a fixed internal name, a column header and a checkbox label, taking most texts from the
' project resources. It also carries display state that callers change afterwards: visibility
' through the SwMostraColonna setter, position through ForzaOrdineColonna, and a processed flag
' through SpuntaSwColonnaProcessata. ChiaveRegistroMostra builds a key string from the internal
' name, so that key is only as distinct as the names set in the constructor.
Option Explicit On

Imports Microsoft.VisualBasic.CallType
Imports Microsoft.Win32

Public Class ColonnaTabellaServiziEnterprise
    ''' <summary>
    ''' Set once in the constructor and used there to choose the name and texts, so it and the
    ''' strings below always describe the same column.
    ''' </summary>
    Private ReadOnly _IndiceColonna As IndiceColonnaTabellaServiziEnterprise
    ''' <summary>
    ''' The empty default stays in place when the constructor's Select Case has no branch for the
    ''' given value. In that case ChiaveRegistroMostra returns just "Mostra".
    ''' </summary>
    Private ReadOnly _NomeColonna As String = ""
    Private ReadOnly _IntestazioneColonna As String = ""
    ''' <summary>
    ''' Label for a selection checkbox. For several columns it is a longer, more descriptive text
    ''' than the header, for example the description resource next to a shorter header resource.
    ''' </summary>
    Private ReadOnly _IntestazioneCheckBox As String = ""
    ''' <summary>
    ''' False by default, so a newly built column is hidden until a caller sets SwMostraColonna.
    ''' </summary>
    Private _SwMostraColonna As Boolean = False
    ''' <summary>
    ''' Starts at -1 and changes only through ForzaOrdineColonna, because the OrdineColonna property
    ''' has no setter.
    ''' </summary>
    Private _OrdineColonna As Integer = -1
    ''' <summary>
    ''' ReadOnly with an initializer, and the constructor never assigns it, so SwColonnaEliminata
    ''' returns False for every instance.
    ''' </summary>
    Private ReadOnly _SwColonnaEliminata As Boolean = False
    ''' <summary>
    ''' Changes only through SpuntaSwColonnaProcessata, so callers can mark columns while they walk
    ''' a list of them.
    ''' </summary>
    Private _SwColonnaProcessata As Boolean = False

    ''' <summary>
    ''' Each Case assigns all three strings for one enumeration value. Resource strings are read
    ''' here once, so later culture changes do not update an existing instance. Any value without a
    ''' Case keeps the empty-string defaults for name, header and checkbox label.
    ''' </summary>
    Public Sub New(IndiceColonna As IndiceColonnaTabellaServiziEnterprise)
        _IndiceColonna = IndiceColonna
        Select Case IndiceColonna
            Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_ORGANIZZAZIONE
                _NomeColonna = "DescrizioneOrganizzazione"
                _IntestazioneColonna = My.Resources.Organizzazione
                _IntestazioneCheckBox = My.Resources.Descrizione_organizzazione

            Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_GRUPPO_DI_SERVIZI
                _NomeColonna = "DescrizioneGruppoDiServizi"
                _IntestazioneColonna = My.Resources.Gruppo_di_servizi
                _IntestazioneCheckBox = My.Resources.Descrizione_gruppo_di_servizi

            Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_SERVIZIO_ENTERPRISE
                _NomeColonna = "DescrizioneServizioEnterprise"
                _IntestazioneColonna = My.Resources.Servizio_enterprise
                _IntestazioneCheckBox = My.Resources.Descrizione_servizio_enterprise

            Case IndiceColonnaTabellaServiziEnterprise.SW_PUBLIC
                _NomeColonna = "SwPublic"
                _IntestazioneColonna = My.Resources.Pubblico
                _IntestazioneCheckBox = My.Resources.Servizio_pubblico

            Case IndiceColonnaTabellaServiziEnterprise.ATTIVA_ASSISTENZA
                _NomeColonna = "AttivaAssistenza"
                _IntestazioneColonna = My.Resources.Assistenza
                _IntestazioneCheckBox = My.Resources.Assistenza

            Case IndiceColonnaTabellaServiziEnterprise.HEALTH
                _NomeColonna = "Health"
                _IntestazioneColonna = My.Resources.Funzionamento
                _IntestazioneCheckBox = My.Resources.Funzionamento

            Case IndiceColonnaTabellaServiziEnterprise.HEALTH_THRESHOLD
                _NomeColonna = "HealthThreshold"
                _IntestazioneColonna = My.Resources.Limite_funzionamento
                _IntestazioneCheckBox = My.Resources.Limite_funzionamento

            Case IndiceColonnaTabellaServiziEnterprise.HEALTH_DESCRIPTION
                _NomeColonna = "HealthDescription"
                _IntestazioneColonna = My.Resources.Descrizione_funzionamento
                _IntestazioneCheckBox = My.Resources.Descrizione_funzionamento

            Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_POSTAZIONE_PROPRIETARIO
                _NomeColonna = "DescrizionePostazioneProprietario"
                _IntestazioneColonna = My.Resources.Proprietario
                _IntestazioneCheckBox = My.Resources.Proprietario

            Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_CENTRO_COSTO
                _NomeColonna = "DescrizioneCentroCosto"
                _IntestazioneColonna = My.Resources.Centro_costo
                _IntestazioneCheckBox = My.Resources.Descrizione_centro_di_costo

            Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_CENTRO_SUB_COSTO
                _NomeColonna = "DescrizioneCentroSubCosto"
                _IntestazioneColonna = My.Resources.Sub_costo
                _IntestazioneCheckBox = My.Resources.Descrizione_centro_sub_costo

            Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_CENTRO_SUB_SUB_COSTO
                _NomeColonna = "DescrizioneCentroSubSubCosto"
                _IntestazioneColonna = My.Resources.Sub_sub_costo
                _IntestazioneCheckBox = My.Resources.Descrizione_centro_sub_sub_costo

            Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO
                _NomeColonna = "DescrizioneTipoGruppoSupporto1"
                ' The header is composed rather than read whole, as resource text & " (" & level
                ' text & ")", and the checkbox uses the same composition. This keeps the
                ' first-level and second-level columns distinguishable while sharing one base
                ' resource.
                _IntestazioneColonna = My.Resources.Tipo_di_gruppo_di_supporto & " (" & My.Resources.Primo_livello & ")"
                _IntestazioneCheckBox = My.Resources.Tipo_di_gruppo_di_supporto & " (" & My.Resources.Primo_livello & ")"

            Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO
                _NomeColonna = "DescrizioneTipoGruppoSupporto2"
                _IntestazioneColonna = My.Resources.Tipo_di_gruppo_di_supporto & " (" & My.Resources.Secondo_livello & ")"
                _IntestazioneCheckBox = My.Resources.Tipo_di_gruppo_di_supporto & " (" & My.Resources.Secondo_livello & ")"

            Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_GRUPPO_SUPPORTO
                _NomeColonna = "DescrizioneGruppoSupporto"
                _IntestazioneColonna = My.Resources.Gruppo_supporto
                _IntestazioneCheckBox = My.Resources.Descrizione_gruppo_supporto

            Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_FORNITORE_SUPPORTO
                _NomeColonna = "DescrizioneFornitoreSupporto"
                _IntestazioneColonna = My.Resources.Fornitore_supporto
                _IntestazioneCheckBox = My.Resources.Descrizione_fornitore_supporto

            Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_CONTRATTO
                _NomeColonna = "DescrizioneContratto"
                _IntestazioneColonna = My.Resources.Contratto
                _IntestazioneCheckBox = My.Resources.Descrizione_contratto

            Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_PRIORITA
                ' The internal name contains an accented character, and that character carries
                ' over into ChiaveRegistroMostra ("MostraDescrizionePriorità").
                _NomeColonna = "DescrizionePriorità"
                _IntestazioneColonna = My.Resources.Priorità
                _IntestazioneCheckBox = My.Resources.Descrizione_priorità

            Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_COPERTURA
                _NomeColonna = "DescrizioneCopertura"
                _IntestazioneColonna = My.Resources.Copertura
                _IntestazioneCheckBox = My.Resources.Descrizione_copertura

            Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_FLAG1_SERVIZIO_ENTERPRISE
                ' The flag columns use literal, non-localized texts for both header and checkbox,
                ' unlike their note columns, which use resources.
                _NomeColonna = "DescrizioneFlag1"
                _IntestazioneColonna = "Flag1"
                _IntestazioneCheckBox = "Flag1"

            Case IndiceColonnaTabellaServiziEnterprise.NOTE_FLAG1_SERVIZIO_ENTERPRISE
                _NomeColonna = "NoteFlag1"
                _IntestazioneColonna = My.Resources.Note_flag1
                _IntestazioneCheckBox = My.Resources.Note_flag1

            Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_FLAG2_SERVIZIO_ENTERPRISE
                _NomeColonna = "DescrizioneFlag2"
                _IntestazioneColonna = "Flag2"
                _IntestazioneCheckBox = "Flag2"

            Case IndiceColonnaTabellaServiziEnterprise.NOTE_FLAG2_SERVIZIO_ENTERPRISE
                _NomeColonna = "NoteFlag2"
                _IntestazioneColonna = My.Resources.Note_flag2
                _IntestazioneCheckBox = My.Resources.Note_flag2

            Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_FLAG3_SERVIZIO_ENTERPRISE
                _NomeColonna = "DescrizioneFlag3"
                _IntestazioneColonna = "Flag3"
                _IntestazioneCheckBox = "Flag3"

            Case IndiceColonnaTabellaServiziEnterprise.NOTE_FLAG3_SERVIZIO_ENTERPRISE
                _NomeColonna = "NoteFlag3"
                _IntestazioneColonna = My.Resources.Note_flag3
                _IntestazioneCheckBox = My.Resources.Note_flag3

            Case IndiceColonnaTabellaServiziEnterprise.NOTE
                _NomeColonna = "Note"
                _IntestazioneColonna = My.Resources.Note
                _IntestazioneCheckBox = My.Resources.Note

            Case IndiceColonnaTabellaServiziEnterprise.LOGIN_OPERATORE_MODIFICA
                _NomeColonna = "LoginOperatoreModifica"
                _IntestazioneColonna = My.Resources.Ultima_modifica
                ' Header and checkbox differ here. The checkbox joins the operator-login text with
                ' the lower-cased last-modification text in parentheses, and ToLower follows the
                ' current culture's casing rules.
                _IntestazioneCheckBox = My.Resources.Login_operatore & " (" & My.Resources.Ultima_modifica.ToLower & ")"

            Case IndiceColonnaTabellaServiziEnterprise.DATA_MODIFICA
                _NomeColonna = "DataModifica"
                _IntestazioneColonna = My.Resources.Data_modifica
                _IntestazioneCheckBox = My.Resources.Data_ultima_modifica

            Case IndiceColonnaTabellaServiziEnterprise.LOGIN_OPERATORE_CREAZIONE
                _NomeColonna = "LoginOperatoreCreazione"
                _IntestazioneColonna = My.Resources.Creato_da
                ' Same pattern as the modification login: operator-login text plus the lower-cased
                ' creation text in parentheses, while the header uses a separate resource.
                _IntestazioneCheckBox = My.Resources.Login_operatore & " (" & My.Resources.Creazione.ToLower & ")"

            Case IndiceColonnaTabellaServiziEnterprise.DATA_CREAZIONE
                _NomeColonna = "DataCreazione"
                _IntestazioneColonna = My.Resources.Data_creazione
                _IntestazioneCheckBox = My.Resources.Data_creazione

        End Select

    End Sub

    Public ReadOnly Property IndiceColonna() As IndiceColonnaTabellaServiziEnterprise
        Get
            Return _IndiceColonna
        End Get
    End Property

    Public ReadOnly Property NomeColonna() As String
        Get
            Return _NomeColonna
        End Get
    End Property

    Public ReadOnly Property IntestazioneColonna() As String
        Get
            Return _IntestazioneColonna
        End Get
    End Property

    Public ReadOnly Property IntestazioneCheckBox() As String
        Get
            Return _IntestazioneCheckBox
        End Get
    End Property

    ''' <summary>
    ''' Derived on every read from the internal name, for example "Health" gives "MostraHealth". The
    ''' names set in the constructor are all distinct, so each handled column gets its own key.
    ''' </summary>
    Public ReadOnly Property ChiaveRegistroMostra() As String
        Get
            Return "Mostra" & _NomeColonna
        End Get
    End Property

    ''' <summary>
    ''' The only display state with a public setter. Order and the processed flag are changed
    ''' through the methods below instead.
    ''' </summary>
    Public Property SwMostraColonna() As Boolean
        Get
            Return _SwMostraColonna
        End Get
        Set(ByVal value As Boolean)
            _SwMostraColonna = value
        End Set
    End Property

    ''' <summary>
    ''' Always False, because the backing field is never assigned after initialization.
    ''' </summary>
    Public ReadOnly Property SwColonnaEliminata() As Boolean
        Get
            Return _SwColonnaEliminata
        End Get
    End Property

    ''' <summary>
    ''' Returns -1 until ForzaOrdineColonna has been called at least once.
    ''' </summary>
    Public ReadOnly Property OrdineColonna() As Integer
        Get
            Return _OrdineColonna
        End Get
    End Property

    Public ReadOnly Property SwColonnaProcessata() As Boolean
        Get
            Return _SwColonnaProcessata
        End Get
    End Property

    ''' <summary>
    ''' Stores the value without any check. Negative numbers, duplicates across columns and values
    ''' beyond the column count are all accepted as given.
    ''' </summary>
    Public Sub ForzaOrdineColonna(ByVal NuovoOrdine As Integer)
        _OrdineColonna = NuovoOrdine
    End Sub

    ''' <summary>
    ''' Sets the flag to the passed value rather than only turning it on, so the same call can also
    ''' clear a mark.
    ''' </summary>
    Public Sub SpuntaSwColonnaProcessata(ByVal Valore As Boolean)
        _SwColonnaProcessata = Valore
    End Sub

End Class
