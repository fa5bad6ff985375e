' Declares the contract for an article function and the enum of actions it can report. A caller
' can ask ListActionsImplemented or ActionImplemented which hooks apply, then call the matching
' Execute method. That call passes a connection and the article, document or row involved. Most
' hooks return Boolean, and the print hook returns layout items.
Namespace ClassiArticoli.FunzioniArticoli
    Public Interface IFunzioneArticolo

        Function IdFunzione() As Long
        Function Codice() As String
        Function Descrizione() As String

        Function NomeDll() As String

        Function ImageFunzione() As System.Drawing.Image

        Sub Dispose()
        'File dll utilizzato procedura exe, se procedura intergrata il nome della dll è ""

        Function ListActionsImplemented() As IFunzioneArticoloActions()

        Function ActionImplemented(ByVal Action As IFunzioneArticoloActions) As Boolean

        Function ExecuteOnSetup(ByVal Connection As Priradex.Data.IConnection, ByVal Silent As Boolean) As Boolean

        Function ExecuteOnArticoloLinked(ByVal Connection As Priradex.Data.IConnection, ByVal Articolo As clsArticolo) As Boolean

        Function ExecuteOnArticoloUnlinked(ByVal Connection As Priradex.Data.IConnection, ByVal Articolo As clsArticolo) As Boolean

        ''' <summary>
        ''' cMessage is ByRef, so the implementer can hand message text back to the caller along
        ''' with the Boolean result.
        ''' </summary>
        Function ExecuteOnArticoloSelected(ByVal Connection As Priradex.Data.IConnection, ByVal Documento As clsDocumento, ByVal Articolo As clsArticolo, ByRef cMessage As String) As Boolean

        ''' <summary>
        ''' Takes a single document row and returns a list of layout items for it, not a Boolean.
        ''' </summary>
        Function ExecuteOnPrintNonFiscalDocument(ByVal Connection As Priradex.Data.IConnection, ByVal Documento As clsDocumento, ByVal RigaDocumento As clsRigaDocumento) As System.Collections.Generic.List(Of clsFunzioniArticoliPrintLayout)
        Function ExecuteOnArticoloAdded(ByVal Connection As Priradex.Data.IConnection, ByVal Documento As clsDocumento, ByVal Articolo As clsArticolo, ByRef cMessage As String) As Boolean
        Function ExecuteOnArticoloImporting(ByVal Connection As Priradex.Data.IConnection, ByVal DocumentoOriginale As clsDocumento, ByVal RigaOriginale As clsRigaDocumento, ByRef cMessage As String) As Boolean
        ''' <summary>
        ''' Works on two connections, a source and a target. No IFunzioneArticoloActions value names
        ''' this hook.
        ''' </summary>
        Function ExecuteOnPropagazione(ByVal SourceConnection As Priradex.Data.IConnection, ByVal TargetConnection As Priradex.Data.IConnection) As Boolean

    End Interface

    ''' <summary>
    ''' Members after SetupImplemented take the next values, 2 to 8, so appending keeps existing
    ''' values but inserting a member shifts every later one.
    ''' </summary>
    Public Enum IFunzioneArticoloActions
        ''' <summary>
        ''' None is zero, so it is the value of any action variable that has not been assigned.
        ''' </summary>
        None = 0
        SetupImplemented = 1
        ArticoloLinkedImplemented
        ArticoloUnLinkedImplemented
        ArticoloSelecedImplemented
        PrintNonFiscalDocumentImplemented
        ArticoloAddedImplemented
        ''' <summary>
        ''' No Execute method has a name that matches this value; it sits beside the print hook.
        ''' </summary>
        PrintNonFiscalDocumentImplementedAndSave
        ArticoloImportingImplemented
    End Enum

End Namespace
