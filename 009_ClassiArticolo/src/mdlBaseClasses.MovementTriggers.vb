' Installs two Oracle BEFORE INSERT row triggers, first on movimenti and then on movimenti_prov,
' by building each PL/SQL body as a string and executing it on the given connection. Both triggers
' take idmov from the shared seq_movimenti sequence. They also fill data_ins, idstato and
' inizio_giacenza when the inserted row leaves them null. Each statement is CREATE OR REPLACE, so
' calling the method again redefines the triggers instead of failing. The named sequences and
' tables must exist for inserts to succeed once the triggers are in place.
Imports Priradex.Data

Partial Module mdlBaseClasses

    Private Sub CreateTrgMovimenti(ByVal oConnection As IConnection)

        Dim strQuery As String = ""

        strQuery = "CREATE OR REPLACE TRIGGER trg_movimenti"
        strQuery &= vbCrLf & "    BEFORE INSERT"
        strQuery &= vbCrLf & "    ON movimenti"
        strQuery &= vbCrLf & "    FOR EACH ROW"
        strQuery &= vbCrLf & " DECLARE"
        strQuery &= vbCrLf & "    icounter                movimenti.idmov%TYPE;"
        strQuery &= vbCrLf & "    iidgiacenza             giac_mov_det.idgiacenza%TYPE;"
        strQuery &= vbCrLf & "    cannot_change_counter   EXCEPTION;"
        strQuery &= vbCrLf & " BEGIN"
        strQuery &= vbCrLf & "    IF INSERTING"
        strQuery &= vbCrLf & "    THEN"
        strQuery &= vbCrLf & "       SELECT seq_movimenti.NEXTVAL"
        strQuery &= vbCrLf & "         INTO icounter"
        strQuery &= vbCrLf & "         FROM DUAL;"
        strQuery &= vbCrLf & " "
        strQuery &= vbCrLf & "       SELECT seq_idgiacenza.NEXTVAL"
        strQuery &= vbCrLf & "         INTO iidgiacenza"
        strQuery &= vbCrLf & "         FROM DUAL;"
        strQuery &= vbCrLf & " "
        ' The assignment is unconditional, so any idmov the caller supplies is discarded: an
        ' insert giving idmov 5 stores the next sequence value instead.
        strQuery &= vbCrLf & "       :NEW.idmov := icounter;"
        strQuery &= vbCrLf & " "
        strQuery &= vbCrLf & " "
        ' Only null columns get defaults, so a caller can still set its own insertion date or
        ' stock start date.
        strQuery &= vbCrLf & "       IF :NEW.data_ins IS NULL THEN"
        strQuery &= vbCrLf & "         :NEW.data_ins := SYSDATE;"
        strQuery &= vbCrLf & "       END IF;"
        strQuery &= vbCrLf & " "
        strQuery &= vbCrLf & "       IF :NEW.idstato IS NULL"
        strQuery &= vbCrLf & "       THEN"
        ' idstato falls back to 1 only when it is null, so an explicit value such as 0 is kept.
        strQuery &= vbCrLf & "          :NEW.idstato := 1;"
        strQuery &= vbCrLf & "       END IF;"
        strQuery &= vbCrLf & " "
        strQuery &= vbCrLf & "       IF :NEW.inizio_giacenza IS NULL"
        strQuery &= vbCrLf & "       THEN"
        strQuery &= vbCrLf & "          :NEW.inizio_giacenza := SYSDATE;"
        strQuery &= vbCrLf & "       END IF;"
        strQuery &= vbCrLf & "    END IF;"
        strQuery &= vbCrLf & " EXCEPTION"
        strQuery &= vbCrLf & "    WHEN cannot_change_counter"
        strQuery &= vbCrLf & "    THEN"
        strQuery &= vbCrLf & "       raise_application_error (-20000, 'Cannot Change Counter Value');"
        strQuery &= vbCrLf & " END;"
        ' Line breaks become spaces, so the whole trigger is sent as one single-line statement.
        ' The PL/SQL contains no line comments, so joining the lines does not change its meaning.
        oConnection.ExecuteNonQuery(strQuery.Replace(vbCrLf, " "), False)
        strQuery = "CREATE OR REPLACE TRIGGER trg_movimenti_p"
        strQuery &= vbCrLf & "    BEFORE INSERT"
        strQuery &= vbCrLf & "    ON movimenti_prov"
        strQuery &= vbCrLf & "    FOR EACH ROW"
        strQuery &= vbCrLf & " DECLARE"
        strQuery &= vbCrLf & "    icounter                movimenti_prov.idmov%TYPE;"
        strQuery &= vbCrLf & "    cannot_change_counter   EXCEPTION;"
        strQuery &= vbCrLf & " BEGIN"
        strQuery &= vbCrLf & "    IF INSERTING"
        strQuery &= vbCrLf & "    THEN"
        ' Both tables draw from the same sequence, which keeps idmov unique across them: if a
        ' movimenti row got 10, the next movimenti_prov row gets a different value.
        strQuery &= vbCrLf & "       SELECT seq_movimenti.NEXTVAL"
        strQuery &= vbCrLf & "         INTO icounter"
        strQuery &= vbCrLf & "         FROM DUAL;"
        strQuery &= vbCrLf & " "
        strQuery &= vbCrLf & "       :NEW.idmov := icounter;"
        strQuery &= vbCrLf & "       if :NEW.data_ins is null then"
        strQuery &= vbCrLf & "         :NEW.data_ins := SYSDATE;"
        strQuery &= vbCrLf & "       end if;"
        strQuery &= vbCrLf & " "
        strQuery &= vbCrLf & "       IF :NEW.idstato IS NULL"
        strQuery &= vbCrLf & "       THEN"
        strQuery &= vbCrLf & "          :NEW.idstato := 1;"
        strQuery &= vbCrLf & "       END IF;"
        strQuery &= vbCrLf & " "
        strQuery &= vbCrLf & "       IF :NEW.inizio_giacenza IS NULL"
        strQuery &= vbCrLf & "       THEN"
        strQuery &= vbCrLf & "          :NEW.inizio_giacenza := SYSDATE;"
        strQuery &= vbCrLf & "       END IF;"
        strQuery &= vbCrLf & "    END IF;"
        strQuery &= vbCrLf & " EXCEPTION"
        strQuery &= vbCrLf & "    WHEN cannot_change_counter"
        strQuery &= vbCrLf & "    THEN"
        strQuery &= vbCrLf & "       raise_application_error (-20000, 'Cannot Change Counter Value');"
        strQuery &= vbCrLf & " END;"
        ' This runs only after the first trigger has been created, because an exception from the
        ' first execution leaves the method before reaching it.
        oConnection.ExecuteNonQuery(strQuery.Replace(vbCrLf, " "), False)

    End Sub

End Module
