' These methods turn the node selected in the Albero tree into the fragments of a SQL query that
' lists suppliers or contracts, and pass them on by raising an event instead of running the query
' here. Each method reads the database version, server, database name and node type from the
' node's Tag, which is accessed late-bound. It then picks a scope from the node type and fills the
' FROM, JOIN and WHERE fragments plus a table heading. Finally it raises
' RichiestaQueryFornitori350 or RichiestaQueryContratti350, passing the shared
' ConnectionTimeOut_internal. Node types missing from a method's Select Case raise nothing.
#Region "Imports"
Imports System.Data.SqlClient
Imports System.Net.Mime.MediaTypeNames
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
Imports LanleRix.Forms
Imports LanleRix.ImageControls
Imports LanleRix.Management
Imports LanleRix.ModuliComuni
Imports LanleRix.ModuliStampa
Imports LanleRix.Registro
Imports LanleRix.StoredProcedures
Imports LanleRixCon.MetodiRemoti
Imports Microsoft.Win32
Imports DormeNix.RemoteMethods
#End Region

Partial Public Class Asset
    Inherits UserControl

#Region "Member Variables"

#End Region

#Region "Controls"
#End Region

#Region "Methods"
    ''' <summary>
    ''' Builds the supplier listing. Database, folder and server nodes give the global list, and an
    ''' Organizzazione node limits it to that one organization.
    ''' </summary>
    Private Sub EnumeraFornitori350()
        Dim vNomeServer As String = ""
        Dim vNomeDataBase As String = ""
        Dim vCurrentNode As TreeNode
        Dim vCurrentNodeType As TipoNodoAlberoStruttura = New TipoNodoAlberoStruttura

        Dim vVersioneDataBase As Version
        Dim vSingleStruct As Boolean = False
        Dim vFROMQuery As String = ""
        Dim vJOINQuery As String = ""
        Dim vWHEREQuery As String = ""
        Dim IntestazioneTabella As String = ""

        ' A node must be selected. With none, vCurrentNode is Nothing and the first Tag read
        ' throws.
        vCurrentNode = Albero.SelectedNode
        vVersioneDataBase = vCurrentNode.Tag.VersioneDataBase
        ' CInt expects TipoNodo in the Tag to hold a value convertible to an integer, which is
        ' then matched against the TipoNodoAlberoStruttura members.
        vCurrentNodeType = CInt(vCurrentNode.Tag.TipoNodo)
        vNomeServer = vCurrentNode.Tag.NomeServer
        vNomeDataBase = vCurrentNode.Tag.NomeDataBase

        ' Every fragment begins with a space, so the FROM, JOIN and WHERE parts can be joined in
        ' that order without extra separators.
        vFROMQuery = " from Fornitori"

        Select Case vCurrentNodeType
            Case TipoNodoAlberoStruttura.Database, TipoNodoAlberoStruttura.DataBaseFolderContenitore, TipoNodoAlberoStruttura.DataBaseFolderContenuto, TipoNodoAlberoStruttura.ServerAggiornabile, TipoNodoAlberoStruttura.ServerLegacy

                vSingleStruct = False

                ' The inner join drops any supplier whose SIDOrganizzazione has no matching row in
                ' Organizzazioni.
                vJOINQuery = " inner join Organizzazioni"
                vJOINQuery += "   on Fornitori.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                IntestazioneTabella = My.Resources.Elenco_dei_fornitori_globale

                ' In the global case vWHEREQuery is still empty, so no row filter is sent with the
                ' event.
                RaiseEvent RichiestaQueryFornitori350(vVersioneDataBase, vNomeServer, vNomeDataBase, ConnectionTimeOut_internal, vSingleStruct, vFROMQuery, vJOINQuery, vWHEREQuery, IntestazioneTabella)

                Exit Sub

            Case TipoNodoAlberoStruttura.Organizzazione

                Dim SIDOrganizzazione As Guid = vCurrentNode.Tag.SIDOrganizzazione

                vSingleStruct = False

                vJOINQuery = " inner join Organizzazioni"
                vJOINQuery += "   on Fornitori.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' The Guid is written with ToString and wrapped in quotes, giving a literal such
                ' as '1b4e28ba-2fa1-11d2-883f-0016d3cca427' in the clause.
                vWHEREQuery = " where Fornitori.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"

                ' The heading pairs the resource text with the node's visible label, so it names
                ' the selected organization.
                IntestazioneTabella = My.Resources.Elenco_dei_fornitori_per_organizzazione + " " + vCurrentNode.Text

                RaiseEvent RichiestaQueryFornitori350(vVersioneDataBase, vNomeServer, vNomeDataBase, ConnectionTimeOut_internal, vSingleStruct, vFROMQuery, vJOINQuery, vWHEREQuery, IntestazioneTabella)

                Exit Sub

        End Select
    End Sub

    ''' <summary>
    ''' Builds the contract listing in three scopes: global, per organization, and per supplier.
    ''' Each scope uses the same join chain and differs only in the WHERE filter and the heading.
    ''' </summary>
    Private Sub EnumeraContratti350()
        Dim vNomeServer As String = ""
        Dim vNomeDataBase As String = ""
        Dim vCurrentNode As TreeNode
        Dim vCurrentNodeType As TipoNodoAlberoStruttura = New TipoNodoAlberoStruttura

        Dim vVersioneDataBase As Version
        Dim vSingleStruct As Boolean = False
        Dim vFROMQuery As String = ""
        Dim vJOINQuery As String = ""
        Dim vWHEREQuery As String = ""
        Dim IntestazioneTabella As String = ""

        vCurrentNode = Albero.SelectedNode
        vVersioneDataBase = vCurrentNode.Tag.VersioneDataBase
        vCurrentNodeType = CInt(vCurrentNode.Tag.TipoNodo)
        vNomeServer = vCurrentNode.Tag.NomeServer
        vNomeDataBase = vCurrentNode.Tag.NomeDataBase

        vFROMQuery = " from Contratti"

        Select Case vCurrentNodeType
            Case TipoNodoAlberoStruttura.Database, TipoNodoAlberoStruttura.DataBaseFolderContenitore, TipoNodoAlberoStruttura.DataBaseFolderContenuto, TipoNodoAlberoStruttura.ServerAggiornabile, TipoNodoAlberoStruttura.ServerLegacy

                vSingleStruct = False

                vJOINQuery = " inner join Organizzazioni"
                vJOINQuery += "   on Contratti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' The supplier is matched on both SIDOrganizzazione and SIDFornitore, so a
                ' contract shows only when a supplier with that SIDFornitore exists in the
                ' contract's own organization.
                vJOINQuery += " inner join Fornitori"
                vJOINQuery += "   on Contratti.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
                vJOINQuery += "   and Contratti.SIDFornitore = Fornitori.SIDFornitore"

                IntestazioneTabella = My.Resources.Elenco_dei_contratti_globale

                RaiseEvent RichiestaQueryContratti350(vVersioneDataBase, vNomeServer, vNomeDataBase, ConnectionTimeOut_internal, vSingleStruct, vFROMQuery, vJOINQuery, vWHEREQuery, IntestazioneTabella)

                Exit Sub

            Case TipoNodoAlberoStruttura.Organizzazione

                Dim SIDOrganizzazione As Guid = vCurrentNode.Tag.SIDOrganizzazione

                vSingleStruct = False

                vJOINQuery = " inner join Organizzazioni"
                vJOINQuery += "   on Contratti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                vJOINQuery += " inner join Fornitori"
                vJOINQuery += "   on Contratti.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
                vJOINQuery += "   and Contratti.SIDFornitore = Fornitori.SIDFornitore"

                ' The filter is on Contratti.SIDOrganizzazione. Because of the joins, this also
                ' fixes the organization of the joined Organizzazioni and Fornitori rows.
                vWHEREQuery = " where Contratti.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"

                IntestazioneTabella = My.Resources.Elenco_dei_contratti_per_organizzazione + " " + vCurrentNode.Text

                RaiseEvent RichiestaQueryContratti350(vVersioneDataBase, vNomeServer, vNomeDataBase, ConnectionTimeOut_internal, vSingleStruct, vFROMQuery, vJOINQuery, vWHEREQuery, IntestazioneTabella)

                Exit Sub

            Case TipoNodoAlberoStruttura.Fornitore

                Dim SIDOrganizzazione As Guid = vCurrentNode.Tag.SIDOrganizzazione
                ' A Fornitore node's Tag has to expose both identifiers, because the supplier
                ' filter below uses both columns.
                Dim SIDFornitore As Guid = vCurrentNode.Tag.SIDFornitore

                vSingleStruct = False

                vJOINQuery = " inner join Organizzazioni"
                vJOINQuery += "   on Contratti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                vJOINQuery += " inner join Fornitori"
                vJOINQuery += "   on Contratti.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
                vJOINQuery += "   and Contratti.SIDFornitore = Fornitori.SIDFornitore"

                vWHEREQuery = " where Contratti.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                ' Adding the supplier to the organization condition narrows the list to one
                ' supplier's contracts within that organization.
                vWHEREQuery += "   and Contratti.SIDFornitore = '" + SIDFornitore.ToString + "'"

                IntestazioneTabella = My.Resources.Elenco_dei_contratti_per_fornitore + " " + vCurrentNode.Text

                ' vSingleStruct is False in every branch of both methods, so each raised event
                ' carries the same flag value.
                RaiseEvent RichiestaQueryContratti350(vVersioneDataBase, vNomeServer, vNomeDataBase, ConnectionTimeOut_internal, vSingleStruct, vFROMQuery, vJOINQuery, vWHEREQuery, IntestazioneTabella)

                Exit Sub

        End Select
    End Sub

#End Region

End Class
