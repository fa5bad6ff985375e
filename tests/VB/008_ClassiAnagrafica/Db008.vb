Imports System.Windows.Forms
Imports Priradex.Data

''' <summary>
''' The registry's test rows (category 9800, records from 9801) on the stand-in, after the start-up
''' schema check that the programs run before opening 008's screens; and the WinForms helpers.
''' </summary>
Public Module Db008
    Public Function Open008() As IConnection
        Dim oConn = Db009.OpenChecked()
        For Each cSql In {"delete from PROPRIETA_ANAGRAFICA where IDANAGRAFICA >= 9800", "delete from FILIALI where IDANAGRAFICA >= 9800",
                          "delete from ANAGRAFICA_IS_FILIALE where IDANAGRAFICA >= 9800", "delete from DOC_DA_FATTURARE where IDDOC >= 9800",
                          "delete from ANAGRAFICA where IDANAGRAFICA >= 9800 or DESCR like 'T008 %'", "delete from CATEGORIA_ANAGRAFICA where IDCATEGORIA = 9800"}
            oConn.ExecuteNonQuery(cSql)
        Next
        oConn.ExecuteNonQuery("insert into CATEGORIA_ANAGRAFICA (IDCATEGORIA, DESCR, TIPO_ANAGRAFICA) values (9800, 'T008 CLIENTI', 'CL')")
        Cliente(oConn, 9801, "T008 ROSSI SRL", "01234567890")
        Cliente(oConn, 9802, "T008 BIANCHI SPA", "09876543210")
        ' The registry caches are shared: they are loaded again with these rows, the list here as the
        ' till's start loads it (the stand-in connection takes one command at a time).
        ClassiAnagrafica.clsAnagraficaList.CollectionAnagrafica = Nothing
        ClassiAnagrafica.clsAnagraficaList.InitList(oConn)
        ClassiAnagrafica.clsAnagraficaRecordSet.Reset()
        Return oConn
    End Function

    Public Sub Cliente(oConn As IConnection, nId As Long, cRagSoc As String, cPIva As String)
        Dim p As New clsParameters
        p.Add(":pID", nId) : p.Add(":pDESCR", cRagSoc) : p.Add(":pPIVA", cPIva)
        oConn.ExecuteNonQuery("insert into ANAGRAFICA (IDANAGRAFICA, DESCR, RAG_SOC, PARTITA_IVA, INDIRIZZO, CIVICO, LOCALITA, CAP, PROV, IDNAZ, IDCATEGORIA, IDVALUTA, IDIVA, IDTIPO_LISTINO, IDMOD_PAG, IDCOND_PAG, IDTIPO_GIACENZA, IDSTATO) " &
                              "values (:pID, :pDESCR, :pDESCR, :pPIVA, 'VIA ROMA', '1', 'MILANO', '20100', 'MI', 'IT', 9800, 'EUR', 1, 0, 1, 1, 0, 1)", p)
    End Sub

    ''' <summary>The named control of a form, wherever it sits.</summary>
    Public Function Ctl(Of C As Control)(root As Control, name As String) As C
        Return DirectCast(root.Controls.Find(name, True).First(), C)
    End Function

    ''' <summary>Runs act on the first visible form of type T once it is shown (answers a modal box).</summary>
    Public Sub WhenShown(Of T As Form)(act As Action(Of T))
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick, Sub()
                                 Dim f = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(x) x.Visible)
                                 If f Is Nothing Then Return
                                 tmr.Stop()
                                 act(f)
                             End Sub
        tmr.Start()
    End Sub

    ''' <summary>Xvfb runs no window manager, so no shown form gets activated: this raises Activated as one would.</summary>
    Public Sub Activate(f As Form)
        GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ''' <summary>The text of the last message box that Answer answered.</summary>
    Public LastMessage As String = Nothing

    ''' <summary>Answers the next message box with the button showing this text (&amp;Si, &amp;No, OK ...).</summary>
    Public Sub Answer(cButton As String)
        WhenShown(Of ClassiInterfaccia.frmMsgBoxInternal)(
            Sub(f)
                LastMessage = Ctl(Of Label)(f, "lblMessage").Text
                AllControls(f).OfType(Of Button)().First(Function(b) b.Visible AndAlso b.Text.Replace("&", "") = cButton).PerformClick()
            End Sub)
    End Sub

    Public Function AllControls(root As Control) As IEnumerable(Of Control)
        Return root.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function
End Module
