' Helper types nested in the form: a VAT-keyed value record, an external document that gathers
' rows and writes its status and seller ids back to REFLECTOR_TICKETS_TO_SELL, a seller-code
' validator for the internal-code dialog, two owner-drawn buttons and a card provider that hands
' reads to the card reader driver. An external document is built with Addrow calls, after which
' UpdateStatusDocReflector commits the new status and, for Elaborato only, goes on to
' UpdateIdVendDocReflector. Delegate signatures and two enums for receipt printing phases and
' barcode modes are declared alongside.
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli
Imports ClassiArticolo.mdlBaseClasses
Imports ClassiInterfaccia.frmMsgBox
Imports ClassiInterfaccia.frmBase
Imports BorsellinoCOM

Imports ClassiArticolo
Imports ClassiInterfaccia

Namespace EvBox
Partial Public Class frmBoxBar
    Inherits ClassiInterfaccia.frmBase


    '*********************************************************************
    Private Class clsItemWriteOnCinema

        Public Codice As String = ""
        Public Value As Decimal = 0
        Public Iva As Decimal = 0
        Public PercIva As Decimal = 0

        ''' <summary>
        ''' Joins code and VAT percent so the same code at two VAT rates yields two distinct keys;
        ''' e.g. Codice "A1" with PercIva 22 gives "A1_22". The percent text comes from
        ''' Decimal.ToString in the current culture, so 22 and 22.00 give different keys.
        ''' </summary>
        Public ReadOnly Property Key() As String
            Get
                Return Codice & "_" & PercIva.ToString
            End Get
        End Property

        Public Sub New(ByVal Codice As String, ByVal Value As Decimal, ByVal Iva As Decimal, ByVal PercIva As Decimal)
            Me.Codice = Codice
            Me.Value = Value
            Me.Iva = Iva
            Me.PercIva = PercIva
        End Sub
    End Class
    '*********************************************************************

    '*********************************************************************
    Partial Private Class clsExternRow

        Public RowNum As Long = 0
        Public IdArticolo As Long = 0
        Public Importo As Decimal = 0
        Public IdSell As Long = 0
        ''' <summary>
        ''' The constructor leaves IdVend at 0, and UpdateIdVendDocReflector skips a row until
        ''' IdVend is above 0.
        ''' </summary>
        Public IdVend As Long = 0
        Public ValSconto As Decimal = 0
        Public DescSconto As String = ""

        ''' <summary>
        ''' aExtendedDescriptions may be Nothing; the shorter Addrow overload always passes Nothing.
        ''' </summary>
        Public Sub New(ByVal nRowNum As Long, ByVal nIdSell As Long, ByVal nIdArticolo As Long, ByVal nImporto As Decimal, ByVal nValSconto As Decimal, ByVal cDesSconto As String, ByVal aExtendedDescriptions As String())
            Me.RowNum = nRowNum
            Me.IdSell = nIdSell
            Me.IdArticolo = nIdArticolo
            Me.Importo = nImporto
            Me.ValSconto = nValSconto
            Me.DescSconto = cDesSconto
            Me.ExtendedDescriptions = aExtendedDescriptions
        End Sub
    End Class
    '*********************************************************************

    '*********************************************************************
    Private Class clsExternDoc
        Public IdDoc As Long = 0
        Public IdOperatore As Long = 0
        ''' <summary>
        ''' Non-generic SortedList keyed by RowNum as Long, so rows are walked in ascending
        ''' row-number order and each value is cast back to clsExternRow.
        ''' </summary>
        Public Rows As New SortedList
        ''' <summary>
        ''' New documents start as InAttesa; UpdateStatusDocReflector writes the status to the table
        ''' but does not change this field.
        ''' </summary>
        Public Stato As mdlBaseClasses.ReflectorStatusDef = mdlBaseClasses.ReflectorStatusDef.InAttesa
        Public Connection As Priradex.Data.IConnection = Nothing

        Public Sub New(ByVal IdDoc As Long, ByVal IdOperatore As Long, ByVal Connection As Priradex.Data.IConnection)
            Me.IdDoc = IdDoc
            Me.IdOperatore = IdOperatore
            Rows.Clear()
            Me.Connection = Connection
        End Sub

        Private Sub InternalAddRow(ByVal Row As clsExternRow)
            ' SortedList.Add throws ArgumentException when RowNum is already present, so each row
            ' number can be added once per document and the exception reaches the Addrow caller.
            Rows.Add(Row.RowNum, Row)
        End Sub

        Public Sub Addrow(ByVal RowNum As Long, ByVal IdSell As Long, ByVal IdArticolo As Long, ByVal Importo As Decimal, ByVal ValSconto As Decimal, ByVal DesSconto As String)
            InternalAddRow(New clsExternRow(RowNum, IdSell, IdArticolo, Importo, ValSconto, DesSconto, Nothing))
        End Sub

        Public Sub Addrow(ByVal RowNum As Long, ByVal IdSell As Long, ByVal IdArticolo As Long, ByVal Importo As Decimal, ByVal ValSconto As Decimal, ByVal DesSconto As String, ByVal aExtendedDescriptions As String())
            InternalAddRow(New clsExternRow(RowNum, IdSell, IdArticolo, Importo, ValSconto, DesSconto, aExtendedDescriptions))
        End Sub

        ''' <summary>
        ''' Returns False on any exception. For Elaborato the result is that of
        ''' UpdateIdVendDocReflector; for any other status it is True once both statements run
        ''' without throwing, even when no table row has this IDOPERATION. The enum is concatenated
        ''' as its integer value.
        ''' </summary>
        Public Function UpdateStatusDocReflector(ByVal NewStatus As mdlBaseClasses.ReflectorStatusDef) As Boolean
            Dim lRet As Boolean = False
            Try
                'cominciamo a fare un aggiornamento dello stato del doc
                Dim sSql As Object = "update REFLECTOR_TICKETS_TO_SELL set STATUS = " & NewStatus & " where IDOPERATION = " & IdDoc.ToString
                lRet = (Connection.ExecuteNonQuery(sSql, False) > 0)
                ' Committing here makes the status change durable before UpdateIdVendDocReflector
                ' opens its own transaction, so a rollback there undoes only the IDVEND updates
                ' and the new status stays in place.
                Connection.ExecuteNonQuery("COMMIT", False)
                If NewStatus = mdlBaseClasses.ReflectorStatusDef.Elaborato Then
                    lRet = UpdateIdVendDocReflector()
                Else
                    lRet = True
                End If
            Catch ex As Exception
                lRet = False
            End Try
            Return lRet
        End Function

        ''' <summary>
        ''' All IDVEND updates run in one transaction: an exception in any of them rolls back every
        ''' update already issued and returns False. Rows are matched by IDSELL rather than by
        ''' IDOPERATION, so each update reaches every table row carrying that IDSELL.
        ''' </summary>
        Public Function UpdateIdVendDocReflector() As Boolean
            Dim lRet As Boolean = True
            Try
                'aggiornamento dell'idvend in base all'idsell
                Connection.BeginTransaction()
                Dim sSql As String = ""

                For Each pRow As System.Collections.DictionaryEntry In Rows
                    Dim oRow As clsExternRow = pRow.Value
                    ' Rows whose IdSell or IdVend is zero or negative issue no statement; e.g. a
                    ' row added with IdSell 15 but IdVend still 0 is skipped. With no qualifying
                    ' rows the transaction is opened and closed with nothing in it and the result
                    ' is True.
                    If oRow.IdSell > 0 AndAlso oRow.IdVend > 0 Then
                        sSql = "update REFLECTOR_TICKETS_TO_SELL"
                        sSql = sSql & " set "
                        sSql = sSql & " IDVEND = " & oRow.IdVend.ToString
                        sSql = sSql & " where"
                        sSql = sSql & " IDSELL = " & oRow.IdSell.ToString
                        Connection.ExecuteNonQuery(sSql, False)
                    End If
                Next
                Connection.EndTransaction()
            Catch ex As Exception
                Connection.RollBack()
                lRet = False
            End Try

            Return lRet
        End Function
    End Class
    Private Class clsValidatoreCodiceVenditore
        Implements frmCodiceInterno.IValidatoreCodiceInterno
        ''' <summary>
        ''' Must be assigned before Controlla checks any code other than "0", since only that path
        ''' avoids the query.
        ''' </summary>
        Public Connection As Priradex.Data.IConnection = Nothing
        Private oErr As Exception = Nothing

        ''' <summary>
        ''' A code that trims to "0" is accepted without touching the database; any other code
        ''' passes only when an enabled seller has it as codice or codice_esteso. oErr is cleared on
        ''' entry, so GetException describes only the latest call. A Nothing code makes Trim throw,
        ''' which is caught and yields False.
        ''' </summary>
        Public Function Controlla(ByVal Codice As String) As Boolean Implements frmCodiceInterno.IValidatoreCodiceInterno.Controlla
            Dim lRet As Boolean = False
            oErr = Nothing
            Try
                If Codice.Trim = "0" Then
                    lRet = True
                Else
                    ' The single :pCODICE parameter is bound to both columns, so either the short
                    ' or the extended code matches.
                    Dim cSql As String = "select * from venditori where (codice = :pCODICE OR codice_esteso = :pCODICE) AND ENABLED = 1"
                    Dim rsVend As IRecordSet = Connection.ExecuteQuery(cSql, _
                                                                        New Priradex.Data.clsParameters(":pCODICE", Codice))
                    lRet = Not rsVend.EOF
                    ' oErr is set when no seller matches. If the query throws, the result is
                    ' False and GetException returns the thrown exception.
                    If Not lRet Then
                        oErr = New Exception("Venditore non valido")
                    End If

                    rsVend.Close()
                End If
            Catch ex As Exception
                oErr = ex
            End Try
            Return (lRet)
        End Function

        Public Function GetException() As System.Exception Implements frmCodiceInterno.IValidatoreCodiceInterno.GetException
            Return (oErr)
        End Function


    End Class
    Public Delegate Sub DelegateSetPercScontoBorsellinoThreadSafe(ByVal Percentuale As Decimal, ByVal IdSconto As Long, ByVal lFlagRighe As Boolean)
    Public Delegate Sub OrdiniEnableDelegate(ByVal value As Boolean)

    Public Delegate Sub DelegateSetDescTesseraExternalViewScontrinoThreadSafe(ByVal Text As String, ByVal Color As Color, ByVal Image As System.Drawing.Image)
    Public Delegate Sub DelegateSetDescTesseraViewScontrinoThreadSafeBorsellino()

    Public Delegate Sub RigheDocumentoClearedEventHandler()

    '*********************************************************************
    Private Enum DefFaseDiStampaScontrino
        ''' <summary>
        ''' Declared in printing order, so the values rise from None = 0 through
        ''' AllaFineStampaScontrino = 6 and comparisons between phases follow that order.
        ''' </summary>
        None
        AperturaScontrino
        RigheScontrino
        ScontiScontrino
        Pagamenti
        ChiusuraScontrino
        AllaFineStampaScontrino
    End Enum
    '*********************************************************************

    '*********************************************************************
    Private Enum DefEnumBarCodeMode
        ''' <summary>
        ''' Disabilitato is 0, which is the value an unassigned field of this enum holds.
        ''' </summary>
        Disabilitato
        ModForm
        ModAlways
    End Enum
    '*********************************************************************

    '*********************************************************************
    Public Class clsBtnEmetti
        Inherits ClassiInterfaccia.clsBoxButton

        ''' <summary>
        ''' Starts at 0, so a new button draws no icon until the property is set.
        ''' </summary>
        Private nViewImageComande As Integer = 0

        Public Property ViewImageComande() As Integer
            Get
                Return nViewImageComande
            End Get
            Set(ByVal value As Integer)
                nViewImageComande = value
                ' Invalidate schedules a repaint so a new value shows without waiting for another
                ' redraw.
                Me.Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
            ' The base paint runs first so the icon is drawn on top of the button face.
            MyBase.OnPaint(pevent)

            Try
                If nViewImageComande <> 0 Then
                    ' 0 draws no icon, 1 draws the TRUE image, and any other value draws the FALSE
                    ' image. Only the chosen resource is loaded, and it is released after drawing.
                    Using img As Image = If(nViewImageComande = 1, My.Resources.printVariantiTRUE, My.Resources.printVariantiFALSE)
                    Dim r As Rectangle = New Rectangle(0, 0, Me.ClientRectangle.Width, Me.ClientRectangle.Height)
                    ' The icon is drawn at half size, 10 pixels from the left and centred
                    ' vertically; e.g. a 60-pixel-high button and a 40-pixel-high image give a
                    ' drawn height of 20 and a top of (60 - 20) / 2 = 20.
                    Dim Height As Single = img.Height / 2
                    Dim Width As Single = img.Width / 2
                    Dim RectPaddingLeft As Single = 10
                    Dim RectPaddingTop As Single = (r.Height - Height) / 2
                    pevent.Graphics.DrawImage(img, RectPaddingLeft, RectPaddingTop, Width, Height)
                    End Using
                End If
            Catch ex As Exception
            End Try
        End Sub
    End Class
    '*********************************************************************

    '*********************************************************************
    Public Class clsButtonResto
        Inherits ClassiInterfaccia.clsBoxButton

        Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(pevent)

            ' The label is drawn after the base paint so it lies over the face, in a 7-point bold
            ' copy of the button's font at the top-left corner; the font and brush are disposed
            ' after each paint.
            Using f As New Font(Me.Font.FontFamily, 7, FontStyle.Bold), b As New SolidBrush(Me.ForeColor)
                pevent.Graphics.DrawString("resto", f, b, 2, 2)
            End Using
        End Sub
    End Class
    '*********************************************************************

    Private Class clsBorsellinoCOMCardProvider
        Implements ClassiArticolo.ClassiArticoli.ITipoCardProvider

        Private oBorsellinoCOM_ref As BorsellinoCOM.AxBorsellinoCOM
        Public Event CardProviderEvent As ClassiArticolo.ClassiArticoli.ITipoCardProvider.CardProviderEventEventHandler Implements ClassiArticolo.ClassiArticoli.ITipoCardProvider.CardProviderEvent

        Public Sub New(ByVal oBorsellinoCOM As BorsellinoCOM.AxBorsellinoCOM)
            oBorsellinoCOM_ref = oBorsellinoCOM
        End Sub

        ''' <summary>
        ''' Check reports False for every card, whatever the connection or document.
        ''' </summary>
        Public Function Check(ByVal Connection As Priradex.Data.IConnection, ByVal Card As ClassiArticolo.ClassiArticoli.clsCard, ByVal Documento As ClassiArticolo.ClassiArticoli.clsDocumento) As Boolean Implements ClassiArticolo.ClassiArticoli.ITipoCardProvider.Check
            Return False
        End Function

        Public Function ChiaveDll() As String Implements ClassiArticolo.ClassiArticoli.ITipoCardProvider.ChiaveDll
            Return "BORSELLINO_COM_WEB"
        End Function

        ''' <summary>
        ''' ConfirmPrint and ConfirmTransaction approve every call unconditionally.
        ''' </summary>
        Public Function ConfirmPrint(ByVal Connection As Priradex.Data.IConnection, ByVal Card As ClassiArticolo.ClassiArticoli.clsCard, ByVal Documento As ClassiArticolo.ClassiArticoli.clsDocumento) As Boolean Implements ClassiArticolo.ClassiArticoli.ITipoCardProvider.ConfirmPrint
            Return True
        End Function

        Public Function ConfirmTransaction(ByVal Connection As Priradex.Data.IConnection, ByVal Card As ClassiArticolo.ClassiArticoli.clsCard, ByVal Documento As ClassiArticolo.ClassiArticoli.clsDocumento) As Boolean Implements ClassiArticolo.ClassiArticoli.ITipoCardProvider.ConfirmTransaction
            Return True
        End Function

        ''' <summary>
        ''' No error is ever recorded, so ErrorException is always Nothing.
        ''' </summary>
        Public Function ErrorException() As System.Exception Implements ClassiArticolo.ClassiArticoli.ITipoCardProvider.ErrorException
            Return Nothing
        End Function

        Public Function Init(ByVal Connection As Priradex.Data.IConnection) As Boolean Implements ClassiArticolo.ClassiArticoli.ITipoCardProvider.Init
            Return True
        End Function

        Public Function Read(ByVal Connection As Priradex.Data.IConnection, ByVal Documento As ClassiArticolo.ClassiArticoli.clsDocumento, ByVal TipoCard As ClassiArticolo.ClassiArticoli.clsTipoCard) As ClassiArticolo.ClassiArticoli.clsCard Implements ClassiArticolo.ClassiArticoli.ITipoCardProvider.Read
            ' Only triggers a forced read on the manual card reader; no clsCard is returned from
            ' this call, even though ReadImplemented reports True.
            Borsellino.clsDriverTessera.GetCardReaderManual().ForceReadCardInfo()
            Return Nothing
        End Function

        Public Function ReadImplemented() As Boolean Implements ClassiArticolo.ClassiArticoli.ITipoCardProvider.ReadImplemented
            Return True
        End Function
    End Class

End Class
End Namespace
