' Prepares the Asset control for a connection and then hands loading off to AAA_CaricaStruttura,
' returning its result. Before that call it initialises the control with the given timeout,
' records the calling thread's UI culture and marks the control as connected. It also fills three
' shared string fields with SQL derived tables that count calls from StoricoChiamate per day. Each
' string is a parenthesised subquery aliased QueryEsterna, so it can sit wherever a table source
' is expected. Because the strings live in fields of the partial class, they are assigned before
' AAA_CaricaStruttura runs.
Imports System.Threading
Imports LanleRix.ModuliComuni.DBM
Imports LanleRix.StoredProcedures
Imports LanleRix.Drawing
Imports System.Data.SqlClient
Imports LanleRix.Utility

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Connessione"

    ''' <summary>
    ''' The server, database, expand flag, message flag and licence date are passed through
    ''' unchanged to AAA_CaricaStruttura, in a different order. The Boolean result is whatever that
    ''' call returns.
    ''' </summary>
    Public Function AAA_Connetti(ByVal Server As String, ByVal DataBase As String, ByVal ConnectionTimeOut As Short, ByVal NonVisualizzareScadenzaLicenzaFinoAData As Date, ByVal EspandiSiNo As Boolean, ByVal MostraMessaggi As Boolean) As Boolean
        InizializzaControllo(ConnectionTimeOut)
        Dim SP As New SP(ConnectionTimeOut_internal)
        ' The UI culture is taken from the thread that calls this method, at connection time.
        CulturaCorrente_internal = Thread.CurrentThread.CurrentUICulture
        ControlloConnesso_internal = True
        ConnectionTimeOut_internal = ConnectionTimeOut

#Region " STRINGA_QUERY_DATI_GRAFICO "

        ' Each inner branch counts one event per organisation and day, and the outer query sums
        ' the branches. Example: a call opened on day A and closed on day B adds ChiamateAperte 1
        ' on A and ChiamateChiuse 1 on B. Each branch puts a count of at least 1 into a different
        ' column, so UNION never merges rows across branches.
        STRINGA_QUERY_DATI_GRAFICO = "(select SIDOrganizzazione, Data, sum(ChiamateAperte) as ChiamateAperteTotali, sum(ChiamateChiuse) as ChiamateChiuseTotali, SUM(ChiamateSospese) as ChiamateSospeseTotali"
        STRINGA_QUERY_DATI_GRAFICO &= " from (select SIDOrganizzazione, cast(DataApertura as date) as Data, count(*) as ChiamateAperte, 0 as ChiamateChiuse, 0 as ChiamateSospese"
        STRINGA_QUERY_DATI_GRAFICO &= "        from StoricoChiamate"
        STRINGA_QUERY_DATI_GRAFICO &= "        group by SIDOrganizzazione, cast(DataApertura as date)"
        STRINGA_QUERY_DATI_GRAFICO &= "      union"
        STRINGA_QUERY_DATI_GRAFICO &= "      select SIDOrganizzazione, cast(DataChiusura as date) as Data, 0 as ChiamateAperte, count(*) as ChiamateChiuse, 0 as ChiamateSospese"
        STRINGA_QUERY_DATI_GRAFICO &= "        from StoricoChiamate"
        STRINGA_QUERY_DATI_GRAFICO &= "        where DataChiusura is not null"
        STRINGA_QUERY_DATI_GRAFICO &= "        group by SIDOrganizzazione, cast(DataChiusura as date)"
        STRINGA_QUERY_DATI_GRAFICO &= "      union"
        ' Suspensions are dated by DataChiusura, not by DataSospensione. A call is counted as
        ' suspended only if it has both dates, so a suspended call that is still open is not
        ' counted.
        STRINGA_QUERY_DATI_GRAFICO &= "        select SIDOrganizzazione, cast(DataChiusura as date) as Data, 0 as ChiamateAperte, 0 as ChiamateChiuse, count(*) as ChiamateSospese"
        STRINGA_QUERY_DATI_GRAFICO &= "        from StoricoChiamate"
        STRINGA_QUERY_DATI_GRAFICO &= "        where DataSospensione is not null and DataChiusura is not null"
        STRINGA_QUERY_DATI_GRAFICO &= "        group by SIDOrganizzazione, cast(DataChiusura as date)) as QueryInterna"
        STRINGA_QUERY_DATI_GRAFICO &= " group by SIDOrganizzazione, Data) as QueryEsterna"

#End Region

#Region " STRINGA_QUERY_CONTRATTI_DATI_GRAFICO "

        ' Same shape as the query above, split further by SIDContratto. Here the opened branch
        ' counts only calls with DataAssegnazione set, while the closed and suspended branches do
        ' not require it. A closed call that was never assigned therefore adds to
        ' ChiamateChiuseTotali but not to ChiamateAperteTotali.
        STRINGA_QUERY_CONTRATTI_DATI_GRAFICO = "(select SIDOrganizzazione, SIDContratto, Data, sum(ChiamateAperte) as ChiamateAperteTotali, sum(ChiamateChiuse) as ChiamateChiuseTotali, sum(ChiamateSospese) as ChiamateSospeseTotali"
        STRINGA_QUERY_CONTRATTI_DATI_GRAFICO &= " from (select SIDOrganizzazione, SIDContratto, cast(DataApertura as date) as Data, count(*) as ChiamateAperte, 0 as ChiamateChiuse, 0 as ChiamateSospese"
        STRINGA_QUERY_CONTRATTI_DATI_GRAFICO &= "        from StoricoChiamate"
        STRINGA_QUERY_CONTRATTI_DATI_GRAFICO &= "        where DataAssegnazione is not null"
        STRINGA_QUERY_CONTRATTI_DATI_GRAFICO &= "        group by SIDOrganizzazione, SIDContratto, cast(DataApertura as date)"
        STRINGA_QUERY_CONTRATTI_DATI_GRAFICO &= "      union"
        STRINGA_QUERY_CONTRATTI_DATI_GRAFICO &= "      select SIDOrganizzazione, SIDContratto, cast(DataChiusura as date) as Data, 0 as ChiamateAperte, count(*) as ChiamateChiuse, 0 as ChiamateSospese"
        STRINGA_QUERY_CONTRATTI_DATI_GRAFICO &= "        from StoricoChiamate"
        STRINGA_QUERY_CONTRATTI_DATI_GRAFICO &= "        where DataChiusura is not null"
        STRINGA_QUERY_CONTRATTI_DATI_GRAFICO &= "        group by SIDOrganizzazione, SIDContratto, cast(DataChiusura as date)"
        STRINGA_QUERY_CONTRATTI_DATI_GRAFICO &= "      union"
        STRINGA_QUERY_CONTRATTI_DATI_GRAFICO &= "        select SIDOrganizzazione, SIDContratto, cast(DataChiusura as date) as Data, 0 as ChiamateAperte, 0 as ChiamateChiuse, count(*) as ChiamateSospese"
        STRINGA_QUERY_CONTRATTI_DATI_GRAFICO &= "        from StoricoChiamate"
        STRINGA_QUERY_CONTRATTI_DATI_GRAFICO &= "        where DataSospensione is not null and DataChiusura is not null"
        STRINGA_QUERY_CONTRATTI_DATI_GRAFICO &= "        group by SIDOrganizzazione, SIDContratto, cast(DataChiusura as date)) as QueryInterna"
        STRINGA_QUERY_CONTRATTI_DATI_GRAFICO &= " group by SIDOrganizzazione, SIDContratto, Data) as QueryEsterna"

#End Region

#Region " STRINGA_QUERY_GRUPPI_SUPPORTO_DATI_GRAFICO "

        ' SIDOperatoreAssegnato is aliased SIDOperatoreNT in every branch, so the outer GROUP BY
        ' can use that alias. Calls with no assigned operator fall into a single NULL-operator
        ' group for each support group and day.
        STRINGA_QUERY_GRUPPI_SUPPORTO_DATI_GRAFICO = "(select SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreNT, Data, sum(ChiamateAperte) as ChiamateAperteTotali, sum(ChiamateChiuse) as ChiamateChiuseTotali, SUM(ChiamateSospese) as ChiamateSospeseTotali"
        STRINGA_QUERY_GRUPPI_SUPPORTO_DATI_GRAFICO &= " from (select SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato as SIDOperatoreNT, cast(DataApertura as date) as Data, count(*) as ChiamateAperte, 0 as ChiamateChiuse, 0 as ChiamateSospese"
        STRINGA_QUERY_GRUPPI_SUPPORTO_DATI_GRAFICO &= "        from StoricoChiamate "
        STRINGA_QUERY_GRUPPI_SUPPORTO_DATI_GRAFICO &= "        where DataAssegnazione is not null"
        STRINGA_QUERY_GRUPPI_SUPPORTO_DATI_GRAFICO &= "        group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataApertura as date)"
        STRINGA_QUERY_GRUPPI_SUPPORTO_DATI_GRAFICO &= "      union"
        STRINGA_QUERY_GRUPPI_SUPPORTO_DATI_GRAFICO &= "      select SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato as SIDOperatoreNT, cast(DataChiusura as date) as Data, 0 as ChiamateAperte, count(*) as ChiamateChiuse, 0 as ChiamateSospese"
        STRINGA_QUERY_GRUPPI_SUPPORTO_DATI_GRAFICO &= "        from StoricoChiamate"
        STRINGA_QUERY_GRUPPI_SUPPORTO_DATI_GRAFICO &= "        where DataChiusura is not null"
        STRINGA_QUERY_GRUPPI_SUPPORTO_DATI_GRAFICO &= "        group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataChiusura as date)"
        STRINGA_QUERY_GRUPPI_SUPPORTO_DATI_GRAFICO &= "      union"
        STRINGA_QUERY_GRUPPI_SUPPORTO_DATI_GRAFICO &= "        select SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato as SIDOperatoreNT, cast(DataChiusura as date) as Data, 0 as ChiamateAperte, 0 as ChiamateChiuse, count(*) as ChiamateSospese"
        STRINGA_QUERY_GRUPPI_SUPPORTO_DATI_GRAFICO &= "        from StoricoChiamate"
        STRINGA_QUERY_GRUPPI_SUPPORTO_DATI_GRAFICO &= "        where DataSospensione is not null and DataChiusura is not null"
        STRINGA_QUERY_GRUPPI_SUPPORTO_DATI_GRAFICO &= "        group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataChiusura as date)) as QueryInterna"
        STRINGA_QUERY_GRUPPI_SUPPORTO_DATI_GRAFICO &= " group by SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreNT, Data) as QueryEsterna"

#End Region


        ' Runs after the three query fields are set, so the loading step always sees them filled.
        Return (AAA_CaricaStruttura(Server, DataBase, EspandiSiNo, MostraMessaggi, NonVisualizzareScadenzaLicenzaFinoAData))
    End Function

#End Region

End Class
