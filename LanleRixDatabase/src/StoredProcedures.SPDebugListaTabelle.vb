' Two SQL CLR procedures report the base tables of the current database back to the client through
' SqlPipe. The first streams the sorted table names as a result set. The second collects schema
' and name pairs, then runs a count on each table and sends a text message for each table that has
' rows. Both open a transaction on the context connection, attach it to every command, and commit
' it at the end, even after an error message has been sent.
Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Server

Partial Public Class StoredProcedures
	<Microsoft.SqlServer.Server.SqlProcedure()> _
	Public Shared Sub SPDebugListaTabelle()

		Dim lPipe As SqlPipe = SqlContext.Pipe
		' The context connection reuses the calling session, so no login or separate server
		' connection is made.
		Dim lConn As New SqlConnection("context connection=true")
		Dim lSQLC As SqlCommand
		Dim lTrans As SqlTransaction
		Dim lErrore, lSQLText As String

		lConn.Open()

		lTrans = lConn.BeginTransaction()

		lSQLText = "SELECT TABLE_NAME"
		lSQLText += " FROM INFORMATION_SCHEMA.TABLES"
		lSQLText += " WHERE TABLE_TYPE = 'BASE TABLE'"
		lSQLText += " order by Table_name"
		lSQLC = New SqlCommand(lSQLText, lConn)
		lSQLC.Transaction = lTrans
		Try
			' Rows go straight to the client; if the query fails, only the exception message is
			' sent.
			lPipe.ExecuteAndSend(lSQLC)
		Catch ex As Exception
			lErrore = ex.Message
			lPipe.Send(lErrore.ToString)
		End Try

		lTrans.Commit()
		lConn.Close()

	End Sub

	<Microsoft.SqlServer.Server.SqlProcedure()> _
	Public Shared Sub SPDebugListaTabelleCount()

		Dim lPipe As SqlPipe = SqlContext.Pipe
		Dim lConn As New SqlConnection("context connection=true")
		Dim lSQLC As SqlCommand
		Dim lSQLText As String
		Dim lTrans As SqlTransaction
		Dim lErrore As String
		Dim lCount As Integer
		Dim lError As Boolean = False
		Dim lTabelle As New ArrayList
		Dim lSchemi As New ArrayList

		lConn.Open()

		lTrans = lConn.BeginTransaction()

		lSQLText = "SELECT TABLE_SCHEMA, TABLE_NAME"
		lSQLText += " FROM INFORMATION_SCHEMA.TABLES"
		lSQLText += " WHERE TABLE_TYPE = 'BASE TABLE'"
		lSQLText += " order by Table_name"
		lSQLC = New SqlCommand(lSQLText, lConn)
		lSQLC.Transaction = lTrans
		Dim lDReader As SqlDataReader
		Try
			lDReader = lSQLC.ExecuteReader()
		Catch ex As Exception
			lError = True
			lErrore = ex.Message
			lPipe.Send(lErrore.ToString)
		End Try

		' lDReader is assigned only when ExecuteReader succeeds, so lError guards every use of it.
		If Not lError Then
			With lDReader
				If .HasRows Then
					Do While .Read
						' Schemas and names sit in parallel lists, so the same index pairs them in
						' the loop below.
						lSchemi.Add(.GetString(0))
						lTabelle.Add(.GetString(1).Trim)
					Loop
				End If
				.Close()
			End With
			For lIndice As Integer = 0 To lTabelle.Count - 1
				Dim lTabella As String = CStr(lTabelle(lIndice))
				' Doubling closing brackets keeps a name such as a]b quoted correctly as [a]]b].
				lSQLText = "select count(*) from [" & CStr(lSchemi(lIndice)).Replace("]", "]]") & "].[" & lTabella.Replace("]", "]]") & "]"
				lSQLC = New SqlCommand(lSQLText, lConn)
				lSQLC.Transaction = lTrans
				' Resetting the flag for each table means one failing count does not skip the
				' tables after it.
				lError = False
				Try
					lDReader = lSQLC.ExecuteReader()
				Catch ex As Exception
					lError = True
					lErrore = ex.Message
					lPipe.Send(lErrore.ToString)
				End Try

				If Not lError Then
					With lDReader
						If .HasRows Then
							.Read()
							lCount = .GetInt32(0)
							' Tables with a count of zero send no message.
							If lCount > 0 Then
								lPipe.Send(lTabella & " - " & lCount.ToString)
							End If
						End If
						.Close()
					End With
				End If

			Next
		End If

		lTrans.Commit()
		lConn.Close()

	End Sub

End Class
