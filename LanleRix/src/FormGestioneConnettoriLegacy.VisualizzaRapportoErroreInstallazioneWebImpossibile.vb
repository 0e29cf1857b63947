' Tells the user why managed web connector installation can't go ahead by running a series of IIS
' prerequisite checks, each of which reports its own failure in a critical message box. On
' operating systems below the Vista/2008 level no IIS check runs, and a single message says the
' feature is unavailable.
Imports System.Data.SqlClient
Imports LanleRix.AzioniBase
Imports LanleRix.ImageControls
Imports LanleRix.Moduli
Imports LanleRix.Penna


Partial Public Class FormGestioneConnettoriLegacy
    Inherits System.Windows.Forms.Form


    Public Sub VisualizzaRapportoErroreInstallazioneWebImpossibile()
        ' The >= comparison treats the SistemaOperativo values as ordered, so any later system
        ' also passes.
        If CercaSistemaOperativo() >= SistemaOperativo.WIN_VISTA_2008 Then

            ' The checks are separate Ifs rather than ElseIf, so every missing prerequisite shows
            ' its own box, one after another.
            If Not CercaVersioneMinimaIIS() Then
                MsgBox(My.Resources.La_versione_minima_richiesta_di_Microsoft_Internet_Information_Server_non_è_installata_sul_computer_corrente, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            If Not CercaAmministrazioneIIS() Then
                MsgBox(My.Resources.La_libreria_di_amministrazione_di_Microsoft_Internet_Information_Server_non_è_stata_trovata_sul_computer_corrente, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            If Not CercaStaticContentsuIIS() Then
                MsgBox(My.Resources.Il_contenuto_statico_non_è_abilitato_su_Microsoft_Information_Server_installato_sul_computer_corrente, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            If Not CercaCompatibilitàConII6suIIS() Then
                MsgBox(My.Resources.Il_modulo_di_compatibilità_con_IIS_6_e_la_metabase_IIS_non_è_abilitato_su_Microsoft_Information_Server_installato_sul_computer_corrente, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            If Not CercaISAPIsuIIS() Then
                MsgBox(My.Resources.Le_estensioni_ISAPI_e_o_il_filtro_ISAPI_non_sono_abilitati_su_Microsoft_Information_Server_installato_sul_computer_corrente, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            ' The ASP.NET 4.5 check runs only from the WIN_10_2016 level upward. Older systems
            ' within the IIS range skip it.
            If CercaSistemaOperativo() >= SistemaOperativo.WIN_10_2016 Then
                If Not CercaASPNET45suIIS() Then
                    MsgBox(My.Resources.Le_pagine_ASPNET_45_non_sono_abilitate_su_Internet_Information_Server_installato_sul_computer_corrente, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            End If

        Else
            MsgBox(My.Resources.L_installazione_gestita_dei_connettori_web_non_è_disponibile_su_questo_sistema_operativo, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub

End Class
