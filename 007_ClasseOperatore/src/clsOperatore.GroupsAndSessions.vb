' Keeps an operator's groups, permitted operations and cash-register sessions in step with Oracle,
' and installs a package and triggers that mirror the password tables between the CINEMA and
' EVOLUTION schemas. LoadGruppiOperatore fills oGruppi, GetStringGruppiOperatore turns it into a
' comma list, and GetAllOperazioniGruppi uses that list in its query. Sessions live in
' mm_sessioni. LinkOperatoreCassa, usually reached through the BoxOffice and Concession wrappers,
' replaces the operator's rows with one new session and records nIdSessione and Stato.
' UpdateStatoOperatoreSuORACLE then moves the stato column; LogoutOperatoreCassa,
' UnlinkOperatoreCassa and RemoveSession end the session. Every query runs on the shared
' oConnection, and most methods swallow errors and return False, 0 or an empty result.
Option Strict Off
Option Explicit On

Imports Priradex.Data

Partial Public Class clsOperatore

	''' <summary>
	''' Runs five DDL statements in a fixed order: package spec, package body, then four triggers.
	''' The triggers read the package variables, so the package has to be created first. The guard
	''' variables are Oracle package state, which is held separately for each database session. A
	''' failing statement throws to the caller and leaves the earlier objects in place; otherwise
	''' the method returns True.
	''' </summary>
	Private Shared Function CheckPackegReplica(ByVal oCon As IConnection) As Object
		Dim sSQL As New System.Text.StringBuilder
		' Declares two NUMBER flags that start at 0 and act as re-entry guards, one for
		' PWD_OPERATORI and one for STORICO_PWD_OPERATORI, with set/get functions so SQL can reach
		' them.
		sSQL.Append(" CREATE OR REPLACE PACKAGE CINEMA.PKG_PWD_OPERATORI IS")
		sSQL.Append("	UPDT_FRM_TRGR_PWD_USER NUMBER := 0;")
		sSQL.Append("	UPDT_FRM_TRGR_PWD_USER_STORICO NUMBER := 0;")
		sSQL.Append("	FUNCTION SET_PKG_PWD_OPERATORI(FLAG NUMBER) RETURN NUMBER;")
		sSQL.Append("	FUNCTION GET_PKG_PWD_OPERATORI RETURN NUMBER;")
		sSQL.Append("	FUNCTION SET_PKG_PWD_OPERATORI_STORICO(FLAG NUMBER) RETURN NUMBER;")
		sSQL.Append("	FUNCTION GET_PKG_PWD_OPERATORI_STORICO RETURN NUMBER;")
		sSQL.Append(" END;")
		oCon.ExecuteNonQuery(sSQL.ToString)
		sSQL = New System.Text.StringBuilder
		sSQL.Append(" CREATE OR REPLACE PACKAGE BODY CINEMA.PKG_PWD_OPERATORI AS")
		sSQL.Append("    FUNCTION SET_PKG_PWD_OPERATORI(FLAG NUMBER) RETURN NUMBER IS")
		sSQL.Append("    BEGIN")
		sSQL.Append("        UPDT_FRM_TRGR_PWD_USER := FLAG;")
		sSQL.Append("        RETURN UPDT_FRM_TRGR_PWD_USER;")
		sSQL.Append("    END;")
		sSQL.Append("    FUNCTION GET_PKG_PWD_OPERATORI RETURN NUMBER IS")
		sSQL.Append("    BEGIN")
		sSQL.Append("         RETURN UPDT_FRM_TRGR_PWD_USER;")
		sSQL.Append("    END;")
		sSQL.Append("    FUNCTION SET_PKG_PWD_OPERATORI_STORICO(FLAG NUMBER) RETURN NUMBER IS")
		sSQL.Append("    BEGIN")
		sSQL.Append("        UPDT_FRM_TRGR_PWD_USER_STORICO := FLAG;")
		sSQL.Append("        RETURN UPDT_FRM_TRGR_PWD_USER_STORICO;")
		sSQL.Append("    END;")
		sSQL.Append("    FUNCTION GET_PKG_PWD_OPERATORI_STORICO RETURN NUMBER IS")
		sSQL.Append("    BEGIN")
		sSQL.Append("         RETURN UPDT_FRM_TRGR_PWD_USER_STORICO;")
		sSQL.Append("    END;")
		sSQL.Append(" END;")
		oCon.ExecuteNonQuery(sSQL.ToString)
		sSQL = New System.Text.StringBuilder
		' When the flag is 0, the trigger raises it to 1, repeats the same insert, update or
		' delete on the EVOLUTION copy, and sets it back to 0. Example: an insert into
		' CINEMA.PWD_OPERATORI sets the flag from 0 to 1 and inserts into EVOLUTION. The EVOLUTION
		' trigger then sees 1 and does nothing. Without the guard the two triggers would keep
		' firing each other.
		sSQL.Append(" CREATE OR REPLACE TRIGGER CINEMA.TRG_SYNCRO_PWD_OPERATORI")
		sSQL.Append(" BEFORE INSERT OR UPDATE OR DELETE ON CINEMA.PWD_OPERATORI")
		sSQL.Append(" FOR EACH ROW")
		sSQL.Append(" BEGIN")
		sSQL.Append(" ")
		sSQL.Append("   IF PKG_PWD_OPERATORI.UPDT_FRM_TRGR_PWD_USER = 0 THEN")
		sSQL.Append(" ")
		sSQL.Append("      PKG_PWD_OPERATORI.UPDT_FRM_TRGR_PWD_USER := 1;")
		sSQL.Append(" ")
		' Updates and deletes on the mirror table match on IDOPERATORE, so each operator is
		' expected to have at most one row per table for the copies to stay aligned.
		sSQL.Append("      IF INSERTING THEN")
		sSQL.Append("         ")
		sSQL.Append(" 	INSERT INTO EVOLUTION.PWD_OPERATORI (IDOPERATORE, PASSWORD, DATA_INS, PASSWORD_SHA1)")
		sSQL.Append("         VALUES (:NEW.IDOPERATORE,:NEW.PASSWORD,:NEW.DATA_INS,:NEW.PASSWORD_SHA1);")
		sSQL.Append("      ")
		sSQL.Append("      ELSIF UPDATING THEN")
		sSQL.Append("   ")
		sSQL.Append(" 	   UPDATE EVOLUTION.PWD_OPERATORI SET 	   ")
		sSQL.Append(" 		   PASSWORD = :NEW.PASSWORD,")
		sSQL.Append(" 		   DATA_INS = :NEW.DATA_INS,")
		sSQL.Append(" 		   PASSWORD_SHA1 = :NEW.PASSWORD_SHA1           ")
		sSQL.Append(" 	   WHERE IDOPERATORE = :NEW.IDOPERATORE;")
		sSQL.Append("      ")
		sSQL.Append("      ELSIF DELETING THEN")
		sSQL.Append("            ")
		sSQL.Append(" 	   DELETE FROM EVOLUTION.PWD_OPERATORI")
		sSQL.Append("            WHERE IDOPERATORE = :OLD.IDOPERATORE;")
		sSQL.Append("      ")
		sSQL.Append("      END IF;")
		sSQL.Append("   ")
		sSQL.Append("      PKG_PWD_OPERATORI.UPDT_FRM_TRGR_PWD_USER := 0;")
		sSQL.Append(" ")
		sSQL.Append("   END IF;")
		' The flag is reset before the error is re-raised. If it stayed at 1, every later change
		' in the same database session would silently skip mirroring.
		sSQL.Append(" EXCEPTION")
		sSQL.Append("   WHEN OTHERS THEN")
		sSQL.Append("      PKG_PWD_OPERATORI.UPDT_FRM_TRGR_PWD_USER := 0;")
		sSQL.Append("      RAISE;")
		sSQL.Append(" ")
		sSQL.Append(" END;")
		oCon.ExecuteNonQuery(sSQL.ToString)
		sSQL = New System.Text.StringBuilder
		' This is the mirror-image trigger in EVOLUTION. It names CINEMA.PKG_PWD_OPERATORI in full
		' so that both directions share one flag, which is why the guard stops the loop whichever
		' table is changed first.
		sSQL.Append(" CREATE OR REPLACE TRIGGER EVOLUTION.TRG_SYNCRO_PWD_OPERATORI")
		sSQL.Append(" BEFORE INSERT OR UPDATE OR DELETE ON EVOLUTION.PWD_OPERATORI")
		sSQL.Append(" FOR EACH ROW")
		sSQL.Append(" BEGIN")
		sSQL.Append(" ")
		sSQL.Append("   IF CINEMA.PKG_PWD_OPERATORI.UPDT_FRM_TRGR_PWD_USER = 0 THEN")
		sSQL.Append(" ")
		sSQL.Append("      CINEMA.PKG_PWD_OPERATORI.UPDT_FRM_TRGR_PWD_USER := 1;")
		sSQL.Append(" ")
		sSQL.Append("      IF INSERTING THEN")
		sSQL.Append("         ")
		sSQL.Append(" 	INSERT INTO CINEMA.PWD_OPERATORI (IDOPERATORE, PASSWORD, DATA_INS, PASSWORD_SHA1)")
		sSQL.Append("         VALUES (:NEW.IDOPERATORE,:NEW.PASSWORD,:NEW.DATA_INS,:NEW.PASSWORD_SHA1);")
		sSQL.Append("      ")
		sSQL.Append("      ELSIF UPDATING THEN")
		sSQL.Append("   ")
		sSQL.Append(" 	   UPDATE CINEMA.PWD_OPERATORI SET 	   ")
		sSQL.Append(" 		   PASSWORD = :NEW.PASSWORD,")
		sSQL.Append(" 		   DATA_INS = :NEW.DATA_INS,")
		sSQL.Append(" 		   PASSWORD_SHA1 = :NEW.PASSWORD_SHA1           ")
		sSQL.Append(" 	   WHERE IDOPERATORE = :NEW.IDOPERATORE;")
		sSQL.Append("      ")
		sSQL.Append("      ELSIF DELETING THEN")
		sSQL.Append("            ")
		sSQL.Append(" 	   DELETE FROM CINEMA.PWD_OPERATORI")
		sSQL.Append("            WHERE IDOPERATORE = :OLD.IDOPERATORE;")
		sSQL.Append("      ")
		sSQL.Append("      END IF;")
		sSQL.Append("   ")
		sSQL.Append("      CINEMA.PKG_PWD_OPERATORI.UPDT_FRM_TRGR_PWD_USER := 0;")
		sSQL.Append(" ")
		sSQL.Append("   END IF;")
		sSQL.Append(" EXCEPTION")
		sSQL.Append("   WHEN OTHERS THEN")
		sSQL.Append("      CINEMA.PKG_PWD_OPERATORI.UPDT_FRM_TRGR_PWD_USER := 0;")
		sSQL.Append("      RAISE;")
		sSQL.Append(" ")
		sSQL.Append(" END;")
		oCon.ExecuteNonQuery(sSQL.ToString)
		sSQL = New System.Text.StringBuilder
		' The history-table triggers use the separate _STORICO flag, so a password-table sync in
		' progress does not suppress a history sync. They also copy DATA_SCAD.
		sSQL.Append(" CREATE OR REPLACE TRIGGER CINEMA.TRG_SYNCRO_PWD_OPERATORI_STOR")
		sSQL.Append(" BEFORE INSERT OR UPDATE OR DELETE ON CINEMA.STORICO_PWD_OPERATORI")
		sSQL.Append(" FOR EACH ROW")
		sSQL.Append(" BEGIN")
		sSQL.Append(" ")
		sSQL.Append("   IF PKG_PWD_OPERATORI.UPDT_FRM_TRGR_PWD_USER_STORICO = 0 THEN")
		sSQL.Append(" ")
		sSQL.Append("      PKG_PWD_OPERATORI.UPDT_FRM_TRGR_PWD_USER_STORICO := 1;")
		sSQL.Append(" ")
		sSQL.Append("      IF INSERTING THEN")
		sSQL.Append("         ")
		sSQL.Append(" 	INSERT INTO EVOLUTION.STORICO_PWD_OPERATORI (IDOPERATORE, PASSWORD, DATA_INS, DATA_SCAD, PASSWORD_SHA1)")
		sSQL.Append("         VALUES (:NEW.IDOPERATORE,:NEW.PASSWORD,:NEW.DATA_INS,:NEW.DATA_SCAD,:NEW.PASSWORD_SHA1);")
		sSQL.Append("      ")
		sSQL.Append("      ELSIF UPDATING THEN")
		sSQL.Append("   ")
		sSQL.Append(" 	   UPDATE EVOLUTION.STORICO_PWD_OPERATORI SET 	   ")
		sSQL.Append(" 		   PASSWORD = :NEW.PASSWORD,")
		sSQL.Append(" 		   DATA_INS = :NEW.DATA_INS,")
		sSQL.Append(" 		   DATA_SCAD = :NEW.DATA_SCAD,")
		sSQL.Append(" 		   PASSWORD_SHA1 = :NEW.PASSWORD_SHA1           ")
		sSQL.Append(" 	   WHERE IDOPERATORE = :NEW.IDOPERATORE;")
		sSQL.Append("      ")
		sSQL.Append("      ELSIF DELETING THEN")
		sSQL.Append("            ")
		sSQL.Append(" 	   DELETE FROM EVOLUTION.STORICO_PWD_OPERATORI")
		sSQL.Append("            WHERE IDOPERATORE = :OLD.IDOPERATORE;")
		sSQL.Append("      ")
		sSQL.Append("      END IF;")
		sSQL.Append("   ")
		sSQL.Append("      PKG_PWD_OPERATORI.UPDT_FRM_TRGR_PWD_USER_STORICO := 0;")
		sSQL.Append(" ")
		sSQL.Append("   END IF;")
		sSQL.Append(" EXCEPTION")
		sSQL.Append("   WHEN OTHERS THEN")
		sSQL.Append("      PKG_PWD_OPERATORI.UPDT_FRM_TRGR_PWD_USER_STORICO := 0;")
		sSQL.Append("      RAISE;")
		sSQL.Append(" ")
		sSQL.Append(" END;")
		oCon.ExecuteNonQuery(sSQL.ToString)
		sSQL = New System.Text.StringBuilder
		sSQL.Append(" CREATE OR REPLACE TRIGGER EVOLUTION.TRG_SYNCRO_PWD_OPERATORI_STOR")
		sSQL.Append(" BEFORE INSERT OR UPDATE OR DELETE ON EVOLUTION.STORICO_PWD_OPERATORI")
		sSQL.Append(" FOR EACH ROW")
		sSQL.Append(" BEGIN")
		sSQL.Append(" ")
		sSQL.Append("   IF CINEMA.PKG_PWD_OPERATORI.UPDT_FRM_TRGR_PWD_USER_STORICO = 0 THEN")
		sSQL.Append("      ")
		sSQL.Append("      CINEMA.PKG_PWD_OPERATORI.UPDT_FRM_TRGR_PWD_USER_STORICO := 1;")
		sSQL.Append(" ")
		sSQL.Append("      IF INSERTING THEN")
		sSQL.Append("         ")
		sSQL.Append(" 	INSERT INTO CINEMA.STORICO_PWD_OPERATORI (IDOPERATORE, PASSWORD, DATA_INS, DATA_SCAD, PASSWORD_SHA1)")
		sSQL.Append("         VALUES (:NEW.IDOPERATORE,:NEW.PASSWORD,:NEW.DATA_INS,:NEW.DATA_SCAD,:NEW.PASSWORD_SHA1);")
		sSQL.Append("      ")
		sSQL.Append("      ELSIF UPDATING THEN")
		sSQL.Append("   ")
		sSQL.Append(" 	   UPDATE CINEMA.STORICO_PWD_OPERATORI SET 	   ")
		sSQL.Append(" 		   PASSWORD = :NEW.PASSWORD,")
		sSQL.Append(" 		   DATA_INS = :NEW.DATA_INS,")
		sSQL.Append(" 		   DATA_SCAD = :NEW.DATA_SCAD,")
		sSQL.Append(" 		   PASSWORD_SHA1 = :NEW.PASSWORD_SHA1           ")
		sSQL.Append(" 	   WHERE IDOPERATORE = :NEW.IDOPERATORE;")
		sSQL.Append("      ")
		sSQL.Append("      ELSIF DELETING THEN")
		sSQL.Append("            ")
		sSQL.Append(" 	   DELETE FROM CINEMA.STORICO_PWD_OPERATORI")
		sSQL.Append("            WHERE IDOPERATORE = :OLD.IDOPERATORE;")
		sSQL.Append("      ")
		sSQL.Append("      END IF;")
		sSQL.Append("   ")
		sSQL.Append("      CINEMA.PKG_PWD_OPERATORI.UPDT_FRM_TRGR_PWD_USER_STORICO := 0;")
		sSQL.Append(" ")
		sSQL.Append("   END IF;")
		sSQL.Append(" EXCEPTION")
		sSQL.Append("   WHEN OTHERS THEN")
		sSQL.Append("      CINEMA.PKG_PWD_OPERATORI.UPDT_FRM_TRGR_PWD_USER_STORICO := 0;")
		sSQL.Append("      RAISE;")
		sSQL.Append(" ")
		sSQL.Append(" END;")
		oCon.ExecuteNonQuery(sSQL.ToString)

		' Only reached after all five statements succeed; the Boolean is returned boxed as Object.
		Return True


	End Function
	''' <summary>
	''' Reads Oracle's USER pseudo-column from DUAL. It returns an empty string when there is no
	''' row, when the value is null, or when any exception occurs, because the Catch ignores it.
	''' </summary>
	Friend Shared Function GetCurrentUser(ByVal oCon As IConnection) As String
		Dim sRes As String = ""
		Try
			Dim oRs As IRecordSet
			oRs = oCon.ExecuteQuery("SELECT USER FROM DUAL")
			If (Not oRs.EOF) Then
				If Not oRs.Fields("USER").IsNull Then
					sRes = oRs.Fields("USER").Value.ToString
				End If
			End If
			oRs.Close()
		Catch expt As Exception
		End Try
		GetCurrentUser = sRes
	End Function

	''' <summary>
	''' Collection.Add throws if Key is already present, and in that case the flag is not set.
	''' </summary>
	Public Sub AddGruppo(ByVal oGruppo As clsGruppoOperatori, ByVal Key As String)

		oGruppi.Add(oGruppo, Key)

		' E` stat aggiunto un gruppo, quindi la collection dei
		' gruppi va ricaricata da oracole.
		lGruppiUpdated = True

	End Sub
	''' <summary>
	''' Clears oGruppi and refills it with the operator's groups through the link table, ordered by
	''' name and keyed by the group id as text. lGruppiUpdated is reset only when the whole load
	''' succeeds. On any error the collection is left empty and the flag keeps its old value. The
	''' caller receives oGruppi itself, not a copy.
	''' </summary>
	Public Function LoadGruppiOperatore() As Collection

		Dim sSQL As String
		Dim oRs As Priradex.Data.IRecordSet

		oGruppi.Clear()

		Try
			sSQL = "select o.idgruppo, o.nome from gruppi_operatori o, gruppi_operatori_link l where l.idoperatore = " & Me.IdOperatore.ToString & " and o.idgruppo = l.idgruppo order by o.nome"
			oRs = oConnection.ExecuteQuery(sSQL)
			While Not oRs.EOF
				oGruppi.Add(New clsGruppoOperatori(oConnection, oRs.Fields("idgruppo").Value, oRs.Fields("nome").Value), oRs.Fields("idgruppo").Value.ToString)

				oRs.MoveNext()
			End While
			oRs.Close()

			lGruppiUpdated = False

		Catch ex As Exception

			oGruppi.Clear()

		End Try

		LoadGruppiOperatore = oGruppi

	End Function
	''' <summary>
	''' Lets everything through when the view V_OPERAZIONI_OPERATORI does not exist in the current
	''' schema. Example: with no view, any Operazione returns True. With the view, it returns True
	''' only when a row matches both the operator and the operation. Any error returns False.
	''' </summary>
	Public Shared Function CheckFunzioneOperatore(ByVal oCon As Priradex.Data.IConnection, ByVal IdOperatore As Long, ByVal Operazione As String) As Boolean

		Dim sSQL As String
		Dim oRs As Priradex.Data.IRecordSet

		CheckFunzioneOperatore = False

		Try

			' Check if exists view operation that define all operations link with the user.
			sSQL = "select view_name from user_views where view_name = 'V_OPERAZIONI_OPERATORI'"
			oRs = oCon.ExecuteQuery(sSQL)
			If (oRs.EOF) Then
				CheckFunzioneOperatore = True
				oRs.Close()
			Else
				oRs.Close()
				' Here, unlike in most of this class, the values are bound as parameters instead
				' of being concatenated into the text.
				sSQL = "select * from V_OPERAZIONI_OPERATORI where idoperatore = :pIDOPERATORE and idoperazione = :pIDOPERAZIONE"
				Dim oPars As New Priradex.Data.clsParameters
				oPars.Add(":pIDOPERATORE", IdOperatore)
				oPars.Add(":pIDOPERAZIONE", Operazione)
				oRs = oCon.ExecuteQuery(sSQL, oPars)
				CheckFunzioneOperatore = Not oRs.EOF
				oRs.Close()
			End If

		Catch ex As Exception

			CheckFunzioneOperatore = False

		End Try
	End Function

	''' <summary>
	''' Reads v_operazioni_operatori with no check that the view exists, so if it is missing the
	''' query throws and Operazioni ends up empty. hard_linked is True only when the column equals
	''' 1. Items are keyed by operation id as text, so a repeated id makes Add throw and empties the
	''' whole collection.
	''' </summary>
	Public Function LoadOperazioni() As Collection

		Dim sSQL As String = ""
		Dim oRs As Priradex.Data.IRecordSet

		Me.Operazioni.Clear()

		Try

			' Search view operation that define all operations link with the user.
			sSQL = "select idoperazione, hard_linked from v_operazioni_operatori where idoperatore = " & Me.IdOperatore.ToString
			oRs = oConnection.ExecuteQuery(sSQL)
			While Not oRs.EOF
				Me.Operazioni.Add(New clsOperazione(oConnection, oRs.Fields("idoperazione").Value, oRs.Fields("hard_linked").Value = 1), oRs.Fields("idoperazione").Value.ToString)
				oRs.MoveNext()
			End While
			oRs.Close()

			lOperazioniUpdated = False

		Catch ex As Exception

			Me.Operazioni.Clear()

		End Try

		LoadOperazioni = Me.Operazioni

	End Function
	''' <summary>
	''' Builds a comma-separated id list from oGruppi, adding a comma only once sRet already holds
	''' something. Example: groups 3 and 7 give "3,7", and no groups give "".
	''' </summary>
	Private Function GetStringGruppiOperatore() As String

		Dim sRet As String = ""
		Dim oGruppo As clsGruppoOperatori

		For Each oGruppo In Me.oGruppi

			sRet = sRet & (IIf(sRet.Trim = "", "", ",") & oGruppo.IdGruppo.ToString)

		Next

		GetStringGruppiOperatore = sRet

	End Function
	''' <summary>
	''' Skips the query when Gruppi is empty, because "in ()" would be invalid SQL. GROUP BY returns
	''' each operation id once, so the keyed Add does not meet a duplicate even when several groups
	''' enable the same operation. Every item is built with hard_linked False. On error the returned
	''' collection is emptied.
	''' </summary>
	Public Function GetAllOperazioniGruppi() As Collection

		GetAllOperazioniGruppi = New Collection

		If Me.Gruppi.Count > 0 Then

			Dim sSQL As String = ""
			Dim oRs As Priradex.Data.IRecordSet

			Try

				sSQL = "select idoperazione from operazioni_abilitate_gruppi where idgruppo in (" & GetStringGruppiOperatore() & ") group by idoperazione"
				oRs = oConnection.ExecuteQuery(sSQL)
				While Not oRs.EOF
					GetAllOperazioniGruppi.Add(New clsOperazione(oConnection, oRs.Fields("idoperazione").Value, False), oRs.Fields("idoperazione").Value)
					oRs.MoveNext()
				End While

			Catch ex As Exception

				GetAllOperazioniGruppi.Clear()

			End Try

		End If

	End Function

	''' <summary>
	''' Opens a new cash session for the operator. It first sums the cash values in the CASH_DRAWER
	''' storages linked to the operator. Because the query is an aggregate wrapped in nvl, it
	''' normally returns one row, with fondo 0 when nothing matches. Then, inside one transaction,
	''' it deletes the operator's existing mm_sessioni rows and inserts a single new one. It returns
	''' True only when the insert yields a positive idsessione.
	''' </summary>
	Public Function LinkOperatoreCassa(ByVal idCassa As Long, ByVal Tipo As String, ByVal Stato As TypeStatoOperatore) As Boolean

		LinkOperatoreCassa = False

		Dim sSQL As String = ""
		Dim oRs As Priradex.Data.IRecordSet
		Dim FondoCassaIniziale As Double = 0
		Dim nIdSess As Object
		Dim lTransazione As Boolean = False

		Try

			' calcolo il fondo cassa iniziale
			'
			sSQL = "select "
			sSQL = sSQL & " nvl(sum(e.valore),0) as fondo"
			sSQL = sSQL & " from"
			sSQL = sSQL & " v_mm_storage vs, mm_storage_cash_link l, v_mm_cash e , (select storage_id from mm_storage_human_link where storage_human_id = " & Me.IdOperatore.ToString & ") h"
			sSQL = sSQL & " where"
			sSQL = sSQL & " vs.tipology = " & "'" & "CASH_DRAWER" & "'"
			sSQL = sSQL & " and"
			sSQL = sSQL & " vs.storage_id = h.storage_id"
			sSQL = sSQL & " and"
			sSQL = sSQL & " vs.storage_id = l.storage_id"
			sSQL = sSQL & " and"
			sSQL = sSQL & " e.cash_id = l.cash_id"
			oRs = oConnection.ExecuteQuery(sSQL)

			LinkOperatoreCassa = Not oRs.EOF

			If LinkOperatoreCassa Then
				FondoCassaIniziale = oRs.Fields("fondo").Value
			End If


			If LinkOperatoreCassa Then

				oConnection.BeginTransaction()
				lTransazione = True
				' Removing the old rows first means the operator holds at most one row after a
				' successful link, whatever cash or type those rows had.
				sSQL = "delete from mm_sessioni where idoperatore = " & Me.IdOperatore.ToString
				oConnection.ExecuteNonQuery(sSQL)

				sSQL = "insert into mm_sessioni "
				sSQL = sSQL & "("
				sSQL = sSQL & " idcassa,"
				sSQL = sSQL & " idoperatore,"
				sSQL = sSQL & " login,"
				sSQL = sSQL & " logout,"
				sSQL = sSQL & " stato,"
				sSQL = sSQL & " type,"

				sSQL = sSQL & " cash,"
				sSQL = sSQL & " virtual_cash,"
				sSQL = sSQL & " fondo_cassa_inizio,"
				sSQL = sSQL & " fondo_cassa_fine"

				sSQL = sSQL & ") "
				sSQL = sSQL & " values "
				sSQL = sSQL & "("
				sSQL = sSQL & idCassa.ToString & ","
				sSQL = sSQL & Me.IdOperatore.ToString & ","
				sSQL = sSQL & " null, "
				sSQL = sSQL & " null, "
				' CStr on the enum writes its numeric value. Quotes in Tipo are doubled so the SQL
				' literal stays intact.
				sSQL = sSQL & CStr(Stato) & ","
				sSQL = sSQL & "'" & Replace(Tipo, "'", "''") & "',"

				sSQL = sSQL & "0,"
				sSQL = sSQL & "0,"
				' ToString follows the current culture, so the decimal comma is turned into a
				' point for the SQL literal. Example: 150.5 formatted as "150,5" becomes "150.5".
				sSQL = sSQL & FondoCassaIniziale.ToString.Replace(",", ".") & ","
				sSQL = sSQL & "0"

				sSQL = sSQL & ")"

				' The second argument names the column whose value the call returns, and that
				' value is taken as the new session id.
				nIdSess = oConnection.ExecuteNonQuery(sSQL, "idsessione")

				LinkOperatoreCassa = nIdSess > 0

				If LinkOperatoreCassa Then
					' nIdSessione and Stato are only changed after the commit, so a failed link
					' leaves the in-memory state as it was, apart from the Catch below.
					nIdSessione = nIdSess
					oConnection.EndTransaction()
					lTransazione = False
				Else
					lTransazione = False
					oConnection.RollBack()
				End If

				If LinkOperatoreCassa Then
					Me.Stato = Stato
				End If

			End If

		Catch ex As Exception

			nIdSessione = 0
			LinkOperatoreCassa = False
			' lTransazione records whether a transaction is still open, so a rollback is attempted
			' only when BeginTransaction ran and nothing has yet committed or rolled back.
			If lTransazione Then oConnection.RollBack()

		End Try

	End Function

	''' <summary>
	''' Inside this method the parameter hides the field of the same name. A positive argument
	''' selects that session; otherwise a positive IdSessione is used; otherwise all the operator's
	''' rows are deleted. The delete is applied to both mm_sessioni and mm_sessioni_archive.
	''' </summary>
	Public Function RemoveSession(ByVal nIdSessione As Long) As Boolean

		Dim sSQL As String

		sSQL = ""

		Try
			' The Logout state is written and committed first. If no session row exists for the
			' operator, no delete runs and the result stays False.
			If UpdateStatoOperatoreSuORACLE(TypeStatoOperatore.Logout) Then

				sSQL = "delete from mm_sessioni where idoperatore = " & CStr(IdOperatore)
				If nIdSessione > 0 Then
					sSQL = sSQL & " and idsessione = " & nIdSessione.ToString
				ElseIf IdSessione > 0 Then
					sSQL = sSQL & " and idsessione = " & IdSessione.ToString
				End If
				oConnection.ExecuteNonQuery(sSQL)

				sSQL = "delete from mm_sessioni_archive where idoperatore = " & CStr(IdOperatore)
				If nIdSessione > 0 Then
					sSQL = sSQL & " and idsessione = " & nIdSessione.ToString
				ElseIf IdSessione > 0 Then
					sSQL = sSQL & " and idsessione = " & IdSessione.ToString
				End If
				oConnection.ExecuteNonQuery(sSQL)

				RemoveSession = True

			End If

			' A commit is issued on every non-throwing path, even when nothing was deleted.
			oConnection.ExecuteNonQuery("commit")

		Catch
			RemoveSession = False
			oConnection.ExecuteNonQuery("rollback")
		End Try

	End Function

	''' <summary>
	''' First stamps logout with sysdate on still-open rows, then deletes the matching rows. An
	''' idCassa of 0 or a blank Type removes that filter. Example: (0, "") affects every row of the
	''' operator. A commit is sent only when the delete removed at least one row. A Nothing Type
	''' throws at Trim and ends in the rollback branch.
	''' </summary>
	Public Function UnlinkOperatoreCassa(ByVal idCassa As Long, ByVal Type As String) As Boolean

		UnlinkOperatoreCassa = False

		Dim sSQL As String = ""
		Dim nDelRes As Integer

		Try

			sSQL = "update mm_sessioni "
			sSQL = sSQL & " set logout = sysdate"
			sSQL = sSQL & " where idoperatore = " & Me.IdOperatore.ToString

			If idCassa <> 0 Then
				sSQL = sSQL & " and idcassa = " & idCassa.ToString
			End If

			If Type.Trim <> "" Then
				sSQL = sSQL & " and type = '" & Replace(Type, "'", "''") & "'"
			End If

			sSQL = sSQL & " and logout is null"
			oConnection.ExecuteNonQuery(sSQL)

			sSQL = "delete from mm_sessioni where idoperatore = " & Me.IdOperatore.ToString

			If idCassa <> 0 Then
				sSQL = sSQL & " and idcassa = " & idCassa.ToString
			End If

			If Type.Trim <> "" Then
				sSQL = sSQL & " and type = '" & Replace(Type, "'", "''") & "'"
			End If
			nDelRes = oConnection.ExecuteNonQuery(sSQL)
			UnlinkOperatoreCassa = nDelRes > 0

			If UnlinkOperatoreCassa Then
				nIdSessione = 0
				oConnection.ExecuteNonQuery("commit")
			End If

		Catch
			oConnection.ExecuteNonQuery("rollback")
			UnlinkOperatoreCassa = False
		End Try

	End Function
	''' <summary>
	''' A pure box-office session is type "B" and starts Linked. A mixed session is type "X" and
	''' starts Linking.
	''' </summary>
	Public Function LinkOperatoreCassaBoxOffice(ByVal idCassa As Long, ByVal SessioneMista As Boolean) As Boolean

		LinkOperatoreCassaBoxOffice = False

		If Not SessioneMista Then
			LinkOperatoreCassaBoxOffice = LinkOperatoreCassa(idCassa, "B", TypeStatoOperatore.Linked)
		Else
			LinkOperatoreCassaBoxOffice = LinkOperatoreCassa(idCassa, "X", TypeStatoOperatore.Linking)
		End If

	End Function
	''' <summary>
	''' A concession session is type "C" and, like a mixed "X" session, starts Linking. This is the
	''' state LogoutOperatoreCassa steps through before Logout.
	''' </summary>
	Public Function LinkOperatoreCassaConcession(ByVal idCassa As Long, ByVal SessioneMista As Boolean) As Boolean

		LinkOperatoreCassaConcession = False

		If Not SessioneMista Then
			LinkOperatoreCassaConcession = LinkOperatoreCassa(idCassa, "C", TypeStatoOperatore.Linking)
		Else
			LinkOperatoreCassaConcession = LinkOperatoreCassa(idCassa, "X", TypeStatoOperatore.Linking)
		End If

	End Function
	''' <summary>
	''' Looks for the operator's session types in the priority order C, then B, then X, and returns
	''' the first one found. Example: rows of type B and X give "B". With no rows, or on error, it
	''' returns "".
	''' </summary>
	Public Function GetTipoSessione() As String

		Dim sRet As String = ""

		Try

			Dim sSQL As String
			Dim oRs As Priradex.Data.IRecordSet

			sSQL = "select * from mm_sessioni where idoperatore = " & Me.IdOperatore.ToString & " and type = 'C'"
			oRs = oConnection.ExecuteQuery(sSQL)
			If Not oRs.EOF AndAlso Not oRs.Fields("type").IsNull Then
				sRet = oRs.Fields("type").Value.ToString
			End If
			oRs.Close()

			If sRet = "" Then
				sSQL = "select * from mm_sessioni where idoperatore = " & Me.IdOperatore.ToString & " and type = 'B'"
				oRs = oConnection.ExecuteQuery(sSQL)
				If Not oRs.EOF AndAlso Not oRs.Fields("type").IsNull Then
					sRet = oRs.Fields("type").Value.ToString
				End If
				oRs.Close()
			End If

			If sRet = "" Then
				sSQL = "select * from mm_sessioni where idoperatore = " & Me.IdOperatore.ToString & " and type = 'X'"
				oRs = oConnection.ExecuteQuery(sSQL)
				If Not oRs.EOF AndAlso Not oRs.Fields("type").IsNull Then
					sRet = oRs.Fields("type").Value.ToString
				End If
				oRs.Close()
			End If

		Catch ex As Exception
			sRet = ""
		End Try

		GetTipoSessione = sRet

	End Function

	''' <summary>
	''' Inserts a type 'M' row with idcassa 0, login sysdate, stato 40 and zero amounts, then
	''' commits. Unlike LinkOperatoreCassa, it does not delete earlier rows. The local nIdSessione
	''' hides the field, so only the return value carries the new id, which is 0 on failure.
	''' </summary>
	Public Function CreateSessionManager() As Long

		Dim nIdSessione As Long = 0
		Dim sSQL As String

		Try

			sSQL = "insert into mm_sessioni "
			sSQL = sSQL & "("
			sSQL = sSQL & " idcassa,"
			sSQL = sSQL & " idoperatore,"
			sSQL = sSQL & " login,"
			sSQL = sSQL & " logout,"
			sSQL = sSQL & " stato,"
			sSQL = sSQL & " type,"

			sSQL = sSQL & " cash,"
			sSQL = sSQL & " virtual_cash,"
			sSQL = sSQL & " fondo_cassa_inizio,"
			sSQL = sSQL & " fondo_cassa_fine"

			sSQL = sSQL & ") "
			sSQL = sSQL & " values "
			sSQL = sSQL & "("
			sSQL = sSQL & "0,"
			sSQL = sSQL & Me.IdOperatore.ToString & ","
			sSQL = sSQL & " sysdate, "
			sSQL = sSQL & " null, "
			sSQL = sSQL & "40,"
			sSQL = sSQL & "'" & "M" & "',"

			sSQL = sSQL & "0,"
			sSQL = sSQL & "0,"
			sSQL = sSQL & "0,"
			sSQL = sSQL & "0"

			sSQL = sSQL & ")"

			nIdSessione = Convert.ToInt64(oConnection.ExecuteNonQuery(sSQL, "idsessione"))

			oConnection.ExecuteNonQuery("COMMIT")

		Catch
			nIdSessione = 0
		End Try

		CreateSessionManager = nIdSessione


	End Function
	''' <summary>
	''' Sets every session row of the operator to Login through UpdateStatoOperatoreSuORACLE.
	''' </summary>
	Public Function LoginOperatoreCassaConcession() As Boolean
		LoginOperatoreCassaConcession = UpdateStatoOperatoreSuORACLE(TypeStatoOperatore.Login)
	End Function

	''' <summary>
	''' Walks the state down one step at a time, committing each step. Linking goes to Linked, then
	''' Login, then Logout. Linked goes to Login, then Logout. Login and Pause go straight to
	''' Logout. It stops at the first step that updates no row, which can leave an intermediate
	''' state stored. Any other state returns False. Me.Stato is not changed here.
	''' </summary>
	Public Function LogoutOperatoreCassa() As Boolean
		LogoutOperatoreCassa = False
		Select Case Me.Stato
			Case TypeStatoOperatore.Linking


				If Me.UpdateStatoOperatoreSuORACLE(TypeStatoOperatore.Linked) Then
					If Me.UpdateStatoOperatoreSuORACLE(TypeStatoOperatore.Login) Then
						LogoutOperatoreCassa = Me.UpdateStatoOperatoreSuORACLE(TypeStatoOperatore.Logout)
					End If
				End If

			Case TypeStatoOperatore.Linked


				If UpdateStatoOperatoreSuORACLE(TypeStatoOperatore.Login) Then
					LogoutOperatoreCassa = Me.UpdateStatoOperatoreSuORACLE(TypeStatoOperatore.Logout)
				End If

			Case TypeStatoOperatore.Login
				LogoutOperatoreCassa = Me.UpdateStatoOperatoreSuORACLE(TypeStatoOperatore.Logout)

			Case TypeStatoOperatore.Pause
				LogoutOperatoreCassa = Me.UpdateStatoOperatoreSuORACLE(TypeStatoOperatore.Logout)

		End Select
	End Function

	''' <summary>
	''' Writes the enum's numeric value into stato on every mm_sessioni row of the operator,
	''' whatever the session id. It commits only when at least one row changed. It returns False
	''' when no row matched or when an exception occurred.
	''' </summary>
	Public Function UpdateStatoOperatoreSuORACLE(ByVal Stato As TypeStatoOperatore) As Boolean
		UpdateStatoOperatoreSuORACLE = False

		Dim sSQL As String
		Dim nRet As Integer

		sSQL = "update mm_sessioni set stato = " & CStr(Stato) & " where idoperatore = " & CStr(Me.IdOperatore)

		Try


			nRet = oConnection.ExecuteNonQuery(sSQL)
			UpdateStatoOperatoreSuORACLE = nRet > 0

			If UpdateStatoOperatoreSuORACLE Then
				oConnection.ExecuteNonQuery("commit")
			End If

		Catch
			UpdateStatoOperatoreSuORACLE = False
		End Try



	End Function


End Class
