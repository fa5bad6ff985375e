Option Strict Off
Option Explicit On

Imports Priradex.Data
Imports Priradex.Data.oracle
Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia
Imports ClassiAnagrafica
Imports ClasseOperatore
Imports GestioneOperatori
Imports RegiaEvBoxCassaCinema
Imports System.Threading
Imports EvBox
Imports TorviRen.MdlDocEntrataUscita
Imports TorviRen

Imports MelnoTia.frmGridLiistini
Imports MelnoTia


''' <summary>
''' Both ways the menu closes this form (the EXIT option, or a BACK_ option on the RootMenu submenu)
''' set DialogResult to OK before calling Close.
''' </summary>
Public Class frmEvolutionMain
    ''' <summary>
    ''' Main connection received from the caller. It is used for every OpenOperation/CloseOperation
    ''' pair and property read, and the form never closes it.
    ''' </summary>
    Private oConnection As IConnection = Nothing
    ''' <summary>
    ''' Background run of ExistCinema, started at the end of the constructor, so that a later call
    ''' from the operator entry can find the answer already cached instead of waiting on the
    ''' connection attempts.
    ''' </summary>
    Private oThreadExistCinema As New Threading.Thread(AddressOf ExistCinema)
    ''' <summary>
    ''' Guards lExistCinema and lExistCinemaChecked, so the background thread and the UI thread
    ''' never probe the databases at the same time.
    ''' </summary>
    Private oLockExistCinema As New Object
    ''' <summary>
    ''' False until the first Activated event, then True for the life of the form, so InitStartMenu
    ''' runs only once even though Activated fires again after each hidden dialog.
    ''' </summary>
    Private FirstTime As Boolean = False
    ''' <summary>
    ''' Zero means no operator. The 02_OPERATORI entry then skips the USER_MANAGER permission check
    ''' and passes 0 to the operator manager.
    ''' </summary>
    Private IdOperatore As Long = 0
    ''' <summary>
    ''' Oracle data source name for the cinema and evolution connections. Blank selects the defaults
    ''' "CINEMA" (operator entry) or "evolution" (ExistCinema).
    ''' </summary>
    Private cDataSourceParameter As String = ""
    ''' <summary>
    ''' Start form that launched this one. It stays alive and is only made transparent, not closed.
    ''' </summary>
    Private oFrmStartEvolutionRef As frmStartEvolution = Nothing
    ''' <summary>
    ''' Set by the caller after construction and may stay Nothing. Every branch that reads its
    ''' properties tests it first, except 02_MODALITA_INVENTARI_FILIALI, which reloads before
    ''' testing.
    ''' </summary>
    Public ClientPC As ClientPC = Nothing

    Public Sub New( _
        ByVal ofrmStartEvolution As frmStartEvolution, _
        ByVal Connection As IConnection, _
        ByVal IdOperatore As Long, _
        Optional ByVal cDataSourceParameter As String = "" _
    )

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        oConnection = Connection

        ' Assigned before the thread starts, because ExistCinema reads cDataSourceParameter from
        ' the field.
        Me.IdOperatore = IdOperatore
        Me.cDataSourceParameter = cDataSourceParameter
        oFrmStartEvolutionRef = ofrmStartEvolution
        ' The menu control receives the connection before RootMenu is inspected below.
        UsrCircleMenu.SetConnection(oConnection)

        ' A SUPERUSER always starts at the main menu: blanking RootMenu makes InitStartMenu build
        ' the root and makes every BACK_ option navigate instead of closing. Other operators keep
        ' whatever RootMenu the control already holds.
        If clsLoggerUser.CheckOperazionePerOperatore(Connection, IdOperatore, "SUPERUSER") Then
            UsrCircleMenu.RootMenu = ""
        End If

        ' Started last, after all fields it reads have been set. The start form is dimmed right
        ' after, while the check may still be running.
        oThreadExistCinema.Start()

        If Not oFrmStartEvolutionRef Is Nothing Then
            oFrmStartEvolutionRef.Opacity = 0
        End If

    End Sub

    ''' <summary>
    ''' Delegates to the shared clsCulturMessages, so the value reflects the culture last set
    ''' through SetCulturCode.
    ''' </summary>
    Public ReadOnly Property CulturName() As String
        Get
            Return clsCulturMessages.CulturName
        End Get
    End Property

    ''' <summary>
    ''' Returns the culture's own-language name without the region part and with the first letter
    ''' capitalised. A native name such as "italiano (Italia)" is cut before the last "(" and
    ''' trimmed to "italiano", then returned as "Italiano". An unknown code makes GetCultureInfo
    ''' throw, and nothing here catches it.
    ''' </summary>
    Public Function GetCulturNameTranslate(ByVal cCode As String) As String
        Dim cReturn As String = ""

        cReturn = System.Globalization.CultureInfo.GetCultureInfo(cCode).NativeName()
        If cReturn.Contains("(") Then
            ' LastIndexOf("(") - 1 also drops the space before the bracket, and Trim removes any
            ' leftover spaces.
            cReturn = cReturn.Substring(0, cReturn.LastIndexOf("(") - 1).Trim
        End If

        ' Skipped for an empty result, where Substring(0, 1) would throw.
        If cReturn.Trim <> "" Then
            cReturn = cReturn.Substring(0, 1).ToUpper & cReturn.Substring(1)
        End If

        Return cReturn
    End Function

    ''' <summary>
    ''' Each Init* method follows the same order: reset, set CurrentMenuOption, size and animation,
    ''' add options, set the centre OptionParent, then StartAnimazione. The option keys must match
    ''' the Case labels in UsrCircleMenu_SelectionChanged exactly, and they must be unique across
    ''' all menus because that one Select Case serves every menu.
    ''' </summary>
    Private Sub InitMainMenu()
        UsrCircleMenu.IsFixedImageSize = True
        UsrCircleMenu.ResetMenu()
        ' "ROOT" never equals a real submenu key, so the RootMenu comparisons elsewhere do not
        ' treat the main menu as a root submenu.
        UsrCircleMenu.CurrentMenuOption = "ROOT"
        UsrCircleMenu.ImageSize = New Size(80, 80)
        UsrCircleMenu.TipoAnimazione = EvolutionMain.usrCircleMenu.DefTipoAnimazione.CircolareOrario

        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("01_CASSA", "EvBox", True, My.Resources.cassa_128))
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("02_OPERATORI", "Gestione Operatori", True, My.Resources.legion_128))
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("03_REGIA", "Regia", True, My.Resources.regia_128))
        ' Options created with False here (04, 05, 06, 07, 09, 10) have empty Case branches in
        ' SelectionChanged, so picking one changes nothing.
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("04_VIRUS", "Antivirus", False, My.Resources.virus_128))
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("05_CONTROLLO_REMOTO", "Controllo Remoto", False, My.Resources.controllo_remoto_128))
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("06_ORACLE", "Oracle", False, My.Resources.oracle_128))
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("07_AUTENTICAZIONE", "Autenticazione", False, My.Resources.authentication_128))
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("08_LINGUE", "Lingue", True, My.Resources.LANGUAGES_ico))
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("09_ZOOM", "Ricerche", False, My.Resources.zoom_128))
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("10_RECORD", "Archiviazione", False, My.Resources.record_128))
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("11_TASTIERE", "Costruzione Tastiere", True, My.Resources.tastiere_128))
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("12_MAGAZZINO", "Magazzino", True, My.Resources.Magazzino_128))
        ' The centre option of the main menu has key "EXIT", which closes the form with
        ' DialogResult OK.
        UsrCircleMenu.OptionParent = New clsCircleMenuSingleOption("EXIT", "Uscita", True, My.Resources.main_centrale_128)

        ' Called only after all options and the parent are set, so the animation starts on the
        ' complete set.
        UsrCircleMenu.StartAnimazione()
    End Sub

    ''' <summary>
    ''' Submenu of the Regia functions. Each of its entries returns here through InitMenuRegia after
    ''' its dialog closes.
    ''' </summary>
    Private Sub InitMenuRegia()
        UsrCircleMenu.IsFixedImageSize = True
        UsrCircleMenu.ResetMenu()
        UsrCircleMenu.CurrentMenuOption = "03_REGIA"
        UsrCircleMenu.ImageSize = New Size(80, 80)
        UsrCircleMenu.TipoAnimazione = EvolutionMain.usrCircleMenu.DefTipoAnimazione.CircolareOrario

        ' "02_TASTIERE" shares its Case with the main menu's "11_TASTIERE". The key, not the Case,
        ' decides which menu is rebuilt afterwards.
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("01_IMPOSTAZIONI_GENERALI", "Impostazioni Generali", True, My.Resources.regia_128))
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("02_TASTIERE", "Costruzione Tastiere", True, My.Resources.tastiere_128))
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("03_STAMPANTI", "Stampanti", True, My.Resources.stampanti_128))
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("04_REGIA_POSTAZIONI", "Postazioni di Vendita", True, My.Resources.cassa_128))
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("05_REGIA_SALE", "Costruzione Sale", True, My.Resources.homeUbicazione))
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("06_REGIA_PROMOZIONI", "Regia Promozioni", True, My.Resources.regia_128))
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("07_VENDITORI", "Venditori", True, My.Resources.legion_128))
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("08_FUNZIONI_EXTERNAL", "Codifica Funzioni Speciali", True, My.Resources.regia_128))
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("09_WEB_UPDATE", "Aggiornamento Web", True, My.Resources.Globe))
        UsrCircleMenu.OptionParent = New clsCircleMenuSingleOption("BACK_REGIA", "Menu Principale", True, My.Resources.regia_128)
        ' When the form was opened directly on this submenu (RootMenu equals "03_REGIA"), the
        ' centre reads "Uscita". Its BACK_ key then closes the form in SelectionChanged instead of
        ' returning to the main menu. This If/Else decides the final OptionParent.
        If UsrCircleMenu.RootMenu.Trim <> "" AndAlso UsrCircleMenu.RootMenu.Trim = UsrCircleMenu.CurrentMenuOption Then
            UsrCircleMenu.OptionParent = New clsCircleMenuSingleOption("BACK_REGIA", "Uscita", True, My.Resources.main_centrale_128)
        Else
            UsrCircleMenu.OptionParent = New clsCircleMenuSingleOption("BACK_REGIA", "Menu Principale", True, My.Resources.regia_128)
        End If

        UsrCircleMenu.StartAnimazione()
    End Sub

    ''' <summary>
    ''' Warehouse submenu. It is also the fallback target of InitMenuFiliali and of BACK_FILIALI.
    ''' </summary>
    Private Sub InitMenuMagazzino()
        UsrCircleMenu.IsFixedImageSize = True
        UsrCircleMenu.ResetMenu()
        UsrCircleMenu.CurrentMenuOption = "12_MAGAZZINO"
        UsrCircleMenu.ImageSize = New Size(80, 80)
        UsrCircleMenu.TipoAnimazione = EvolutionMain.usrCircleMenu.DefTipoAnimazione.CircolareOrario

        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("01_CODIFICA_ARTICOLI", "Codifica Articoli", True, My.Resources.codifica_articolo_128))
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("02_CODIFICA_ANAGRAFICA", "Codifica Anagrafica", True, My.Resources.codifica_anagrafica_128))
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("03_INVENTARIO", "Inventario", True, My.Resources.inventario_128))
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("04_SCARICO_MERCE_VENDUTA", "Scarico Vendite", True, My.Resources.scarico_merce_venduta))
        ' "12_ORDINE_FORNITORE" and "12_FATTURE_NCC" share a number but are different keys with
        ' separate Case branches.
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("12_ORDINE_FORNITORE", "Ordini Fornitori", True, My.Resources.entrata_merce_128))
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("05_ENTRATA_MERCE", "Entrata Merce", True, My.Resources.entrata_merce_128))
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("06_USCITA_MERCE", "Uscita Merce", True, My.Resources.uscita_merce_128))
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("08_OTTIMIZZAZIONE_ARCHIVI", "Ottimizzazione Archivi", True, My.Resources.ottimizzazione_archivi_128))
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("09_RICONOSCIMENTO", "Riconoscimento Documenti", True, My.Resources.riconoscimento_128))
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("10_FILIALI", "Filiali", True, My.Resources.Magazzino_Propagazione))
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("11_LISTINI", "Listini di vendita", True, My.Resources.coinstack_128_hot))
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("12_FATTURE_NCC", "Fatture/Note di Credito", True, My.Resources.entrata_merce_128))

        ' Same root rule as the Regia menu: with RootMenu "12_MAGAZZINO" the centre becomes
        ' "Uscita" and closes the form. Otherwise it leads back to the main menu.
        If UsrCircleMenu.RootMenu.Trim <> "" AndAlso UsrCircleMenu.RootMenu.Trim = UsrCircleMenu.CurrentMenuOption Then
            UsrCircleMenu.OptionParent = New clsCircleMenuSingleOption("BACK_MAGAZZINO", "Uscita", True, My.Resources.main_centrale_128)
        Else
            UsrCircleMenu.OptionParent = New clsCircleMenuSingleOption("BACK_MAGAZZINO", "Menu Principale", True, My.Resources.Magazzino_128)
        End If

        UsrCircleMenu.StartAnimazione()
    End Sub

    ''' <summary>
    ''' Builds the branch submenu in one of two forms. With FLG_PROPAGAZIONE = "ABILITATO" all
    ''' branch functions are shown. Otherwise only "Modalità Inventario" is shown, and only when
    ''' ClientPC has all three INVENTARIO_PROPONI_QTA_ATTESA properties set. If none of this
    ''' applies, it falls back to the warehouse menu.
    ''' </summary>
    Private Sub InitMenuFiliali()
        UsrCircleMenu.IsFixedImageSize = True
        UsrCircleMenu.ResetMenu()
        UsrCircleMenu.CurrentMenuOption = "10_FILIALI"
        UsrCircleMenu.ImageSize = New Size(80, 80)
        UsrCircleMenu.TipoAnimazione = EvolutionMain.usrCircleMenu.DefTipoAnimazione.CircolareOrario

        ' Read from the database on each call and defaulting to "DISABILITATO", so a missing row
        ' or a read error hides the full branch set.
        If (GetProprietaGenerale(oConnection, "FLG_PROPAGAZIONE", "DISABILITATO") = "ABILITATO") Then


            UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("01_PROPAGAZIONE", "Propagazione", True, My.Resources.Magazzino_Propagazione))
            UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("02_DATA_INVENTARIO", "Data Prossimo Inventario", True, My.Resources.inventario_128))
            UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("03_INVENTARI_FILIALI", "Inventari", True, My.Resources.inventario_128))
            UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("04_ENTRATE_MERCE_FILIALI", "Entrate Merce", True, My.Resources.entrata_merce_128))
            UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("05_USCITE_MERCE_FILIALI", "Uscite Merce", True, My.Resources.uscita_merce_128))
            UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("06_STORNI_FILIALI", "Storni", True, My.Resources.cassa_128))
            UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("07_FILIALI_TASTIERE", "Filiali e Tastiere", True, My.Resources.tastiere_128))
            UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("08_ORDINI_FILIALI", "Ordini Filiali", True, My.Resources.entrata_merce_128))
            ' All three properties (the mode and its _SI and _NO labels) must be non-blank for the
            ' mode option to appear. For example, with only the mode set and _NO blank, the option
            ' is not added.
            If ClientPC IsNot Nothing Then
                If (ClientPC.ProprietaGenerali.GetProprieta("INVENTARIO_PROPONI_QTA_ATTESA", "").Trim <> "") Then
                    If (ClientPC.ProprietaGenerali.GetProprieta("INVENTARIO_PROPONI_QTA_ATTESA_SI", "").Trim <> "") Then
                        If (ClientPC.ProprietaGenerali.GetProprieta("INVENTARIO_PROPONI_QTA_ATTESA_NO", "").Trim <> "") Then
                            UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("02_MODALITA_INVENTARI_FILIALI", "Modalità Inventario", True, My.Resources.inventario_128))
                        End If
                    End If
                End If
            End If

            ' With RootMenu "10_FILIALI" the centre closes the form. Otherwise BACK_FILIALI
            ' returns to the warehouse menu.
            If UsrCircleMenu.RootMenu.Trim <> "" AndAlso UsrCircleMenu.RootMenu.Trim = UsrCircleMenu.CurrentMenuOption Then
                UsrCircleMenu.OptionParent = New clsCircleMenuSingleOption("BACK_FILIALI", "Uscita", True, My.Resources.main_centrale_128)
            Else
                UsrCircleMenu.OptionParent = New clsCircleMenuSingleOption("BACK_FILIALI", "Menu Magazzino", True, My.Resources.Magazzino_128)
            End If
            UsrCircleMenu.StartAnimazione()
        Else

            ' Propagation is off here: the submenu can still exist, holding only the
            ' inventory-mode option, under the same three-property rule.
            If ClientPC IsNot Nothing Then
                If (ClientPC.ProprietaGenerali.GetProprieta("INVENTARIO_PROPONI_QTA_ATTESA", "").Trim <> "") Then
                    If (ClientPC.ProprietaGenerali.GetProprieta("INVENTARIO_PROPONI_QTA_ATTESA_SI", "").Trim <> "") Then
                        If (ClientPC.ProprietaGenerali.GetProprieta("INVENTARIO_PROPONI_QTA_ATTESA_NO", "").Trim <> "") Then
                            UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("02_MODALITA_INVENTARI_FILIALI", "Modalità Inventario", True, My.Resources.inventario_128))

                            If UsrCircleMenu.RootMenu.Trim <> "" AndAlso UsrCircleMenu.RootMenu.Trim = UsrCircleMenu.CurrentMenuOption Then
                                UsrCircleMenu.OptionParent = New clsCircleMenuSingleOption("BACK_FILIALI", "Uscita", True, My.Resources.main_centrale_128)
                            Else
                                UsrCircleMenu.OptionParent = New clsCircleMenuSingleOption("BACK_FILIALI", "Menu Magazzino", True, My.Resources.Magazzino_128)
                            End If
                            UsrCircleMenu.StartAnimazione()
                            ' Leaves before the fallback, so the one-option submenu stays on
                            ' screen.
                            Exit Sub
                        End If
                    End If
                End If
            End If

            ' Reached when propagation is off and the inventory-mode properties are incomplete or
            ' ClientPC is Nothing. InitMenuMagazzino resets the control again, replacing the
            ' settings made above.
            InitMenuMagazzino()

        End If

    End Sub

    ''' <summary>
    ''' Each language label is that culture's own name, obtained from GetCulturNameTranslate, so it
    ''' reads the same whatever culture is active.
    ''' </summary>
    Private Sub InitMenuLingue()
        UsrCircleMenu.IsFixedImageSize = True
        UsrCircleMenu.ResetMenu()
        UsrCircleMenu.CurrentMenuOption = "08_LINGUE"
        UsrCircleMenu.ImageSize = New Size(80, 80)
        UsrCircleMenu.TipoAnimazione = EvolutionMain.usrCircleMenu.DefTipoAnimazione.CircolareOrario

        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("01_ITALIANO", GetCulturNameTranslate("it-IT"), True, My.Resources.flag_italy_128_hot))
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("02_INGLESE", GetCulturNameTranslate("en-US"), True, My.Resources.flag_usa_128_hot))
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("03_FRANCESE", GetCulturNameTranslate("fr-FR"), True, My.Resources.flag_france_128_hot))
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("04_TEDESCO", GetCulturNameTranslate("de-DE"), True, My.Resources.flag_germany_128_hot))
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("05_SPAGNOLO", GetCulturNameTranslate("es-ES"), True, My.Resources.flag_spain_128_hot))
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("06_PORTOGHESE", GetCulturNameTranslate("pt-PT"), True, My.Resources.flag_portugal_128_hot))
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("07_BRASILIANO", GetCulturNameTranslate("pt-BR"), True, My.Resources.flag_brasil_128_hot))
        ' Opens the translation editor rather than switching culture, and comes back to this menu.
        UsrCircleMenu.AddOption(New clsCircleMenuSingleOption("99_TRANSLATE", "Traduzioni", True, My.Resources.LANGUAGES_ico))

        If UsrCircleMenu.RootMenu.Trim <> "" AndAlso UsrCircleMenu.RootMenu.Trim = UsrCircleMenu.CurrentMenuOption Then
            UsrCircleMenu.OptionParent = New clsCircleMenuSingleOption("BACK_LINGUE", "Uscita", True, My.Resources.main_centrale_128)
        Else
            UsrCircleMenu.OptionParent = New clsCircleMenuSingleOption("BACK_LINGUE", "Menu Principale", True, My.Resources.LANGUAGES_ico)
        End If

        UsrCircleMenu.StartAnimazione()
    End Sub

    ''' <summary>
    ''' Receives the control's SelectionChanged event. InitStartMenu also calls it directly with a
    ''' synthetic option. A Nothing option does nothing. The first block handles closing from a root
    ''' submenu, and the Select Case dispatches everything else. Most action entries set the three
    ''' shared clsLoad* flags to True before opening their screens and leave them set.
    ''' </summary>
    Private Sub UsrCircleMenu_SelectionChanged(ByVal SingleOption As clsCircleMenuSingleOption) Handles UsrCircleMenu.SelectionChanged
        If Not SingleOption Is Nothing Then
            If UsrCircleMenu.RootMenu.Trim <> "" Then
                If UsrCircleMenu.CurrentMenuOption = UsrCircleMenu.RootMenu Then
                    ' This close rule applies only while the current menu is the root submenu. For
                    ' example, with RootMenu "12_MAGAZZINO", BACK_MAGAZZINO on the warehouse menu
                    ' closes the form. After entering Filiali from there, BACK_FILIALI still
                    ' rebuilds the warehouse menu, because CurrentMenuOption is then "10_FILIALI".
                    If SingleOption.Key.StartsWith("BACK_") Then
                        Me.DialogResult = System.Windows.Forms.DialogResult.OK
                        Me.Close()
                        Exit Sub
                    End If
                End If
            End If
        End If

        If Not SingleOption Is Nothing Then
            Select Case SingleOption.Key
                ' Back from any first-level submenu except Filiali leads to the main menu.
                Case "BACK_REGIA", "BACK_MAGAZZINO", "BACK_LINGUE"
                    clsLoadArticoloImage.LoadArticoloImage = True
                    clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage = True
                    clsLoadArticoloListinoArchive.LoadArticoloListinoArchive = True

                    InitMainMenu()

                ' Filiali sits under Magazzino, so its back option returns there, not to the root.
                Case "BACK_FILIALI"
                    clsLoadArticoloImage.LoadArticoloImage = True
                    clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage = True
                    clsLoadArticoloListinoArchive.LoadArticoloListinoArchive = True

                    InitMenuMagazzino()

                ' Runs the sales application modally with the same data source parameter. No
                ' operation is opened, unlike most other entries. The main menu is rebuilt
                ' afterwards.
                Case "01_CASSA"
                    Me.Hide()
                    Dim oFrmStartApplication As New EvBox.frmStartApplication(Me.cDataSourceParameter)
                    oFrmStartApplication.EndExecutionOnExitMain = False
                    oFrmStartApplication.ShowDialog()
                    oFrmStartApplication.Close()
                    oFrmStartApplication.Dispose()
                    oFrmStartApplication = Nothing

                    Me.Show()
                    InitMainMenu()

                Case "02_OPERATORI"
                    clsLoadArticoloImage.LoadArticoloImage = True
                    clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage = True
                    clsLoadArticoloListinoArchive.LoadArticoloListinoArchive = True

                    ' bAuthorized starts True, so with IdOperatore 0 anyone gets in, with operator
                    ' id 0. Otherwise the operator needs USER_MANAGER rights. When refused,
                    ' nothing opens and the main menu is simply rebuilt.
                    Dim bAuthorized As Boolean = False
                    Dim nSelectedIdOperatore As Long = 0
                    bAuthorized = True
                    If IdOperatore <> 0 Then
                        nSelectedIdOperatore = Me.IdOperatore
                        bAuthorized = clsLoggerUser.CheckOperazionePerOperatore(oConnection, nSelectedIdOperatore, "USER_MANAGER")
                    End If

                    If bAuthorized Then
                        clsEvWorking.OpenOperation(oConnection, "GESTIONE_OPERATORI")
                        ' ExistCinema(True) may show a wait window and blocks on the lock while
                        ' the background check is still running. Without the cinema database,
                        ' operators are managed on the main connection. With it, they are managed
                        ' on a dedicated cinema connection.
                        If Not ExistCinema(True) Then

                            ' Errors from the operator dialog are swallowed, so CloseOperation
                            ' below still runs.
                            Try
                                Dim oGestioneOperatori As New GestioneOperatori.frmMainGestioneOperatori(oConnection, nSelectedIdOperatore, True)
                                oGestioneOperatori.ShowDialog()
                                oGestioneOperatori.Close()
                                oGestioneOperatori.Dispose()
                                oGestioneOperatori = Nothing
                            Catch ex As Exception
                            End Try
                        Else
                            Try
                                Dim oConnectionCinema As CConnectionOracle
                                oConnectionCinema = New CConnectionOracle
                                ' Logs in as the cinema user. A blank data source parameter falls
                                ' back to "CINEMA". This connection is separate from oConnection
                                ' and is closed right after the dialog.
                                oConnectionCinema.ConnectionString = String.Format("user=cinema;password=<password>;data source={0};", IIf(cDataSourceParameter.Trim = "", "CINEMA", cDataSourceParameter))

                                ' Open returns False instead of throwing on a failed login. The
                                ' dialog is then skipped, but Close is still called.
                                If oConnectionCinema.Open Then
                                    ' The operator tables of the cinema schema are checked before
                                    ' the manager opens on that connection, with False as the
                                    ' second argument.
                                    clsOperatore.CheckDatabase(oConnectionCinema, False)

                                    Dim oGestioneOperatori As New GestioneOperatori.frmMainGestioneOperatori(oConnectionCinema, nSelectedIdOperatore, False)
                                    oGestioneOperatori.ShowDialog()
                                    oGestioneOperatori.Close()
                                    oGestioneOperatori.Dispose()
                                    oGestioneOperatori = Nothing
                                End If
                                oConnectionCinema.Close()


                            Catch ex As Exception

                            End Try
                        End If

                        ' Paired with the OpenOperation above, which also runs only when the
                        ' operator is authorized.
                        clsEvWorking.CloseOperation(oConnection)
                    End If
                    Me.Show()
                    InitMainMenu()

                Case "03_REGIA"
                    ' The operation is opened and closed immediately around the flag reset. Each
                    ' Regia entry opens its own operation when chosen.
                    clsEvWorking.OpenOperation(oConnection, "EV_REGIA")
                    clsLoadArticoloImage.LoadArticoloImage = True
                    clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage = True
                    clsLoadArticoloListinoArchive.LoadArticoloListinoArchive = True
                    clsEvWorking.CloseOperation(oConnection)

                    InitMenuRegia()

                Case "04_VIRUS"

                Case "05_CONTROLLO_REMOTO"

                Case "06_ORACLE"

                Case "07_AUTENTICAZIONE"

                Case "09_ZOOM"

                Case "10_RECORD"

                Case "01_IMPOSTAZIONI_GENERALI"
                    Me.Hide()
                    clsEvWorking.OpenOperation(oConnection, "IMPOSTAZIONI_GENERALI")
                    clsLoadArticoloImage.LoadArticoloImage = True
                    clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage = True
                    clsLoadArticoloListinoArchive.LoadArticoloListinoArchive = True

                    Dim oFrmImpostazioni As New DralaVex.frmImpostazioni(oConnection)
                    oFrmImpostazioni.ShowDialog()
                    oFrmImpostazioni.Close()
                    oFrmImpostazioni.Dispose()
                    clsEvWorking.CloseOperation(oConnection)
                    Me.Show()
                    InitMenuRegia()

                ' One Case serves both keys. The key decides the return: "11_TASTIERE" came from
                ' the main menu and "02_TASTIERE" from the Regia menu.
                Case "02_TASTIERE", "11_TASTIERE"
                    Me.Hide()
                    clsEvWorking.OpenOperation(oConnection, "TASTIERE")
                    clsLoadArticoloImage.LoadArticoloImage = True
                    clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage = True
                    clsLoadArticoloListinoArchive.LoadArticoloListinoArchive = True

                    Dim oFrmListaTastiere As New DralaVex.frmListaTastiere(oConnection)
                    oFrmListaTastiere.ShowDialog()
                    oFrmListaTastiere.Close()
                    oFrmListaTastiere.Dispose()
                    ' Called after the keyboard editor has been disposed and before the operation
                    ' is closed.
                    ClassiInterfaccia.MemoryManagement.FlushMemory()

                    clsEvWorking.CloseOperation(oConnection)
                    Me.Show()
                    If SingleOption.Key = "11_TASTIERE" Then
                        InitMainMenu()
                    ElseIf SingleOption.Key = "02_TASTIERE" Then
                        InitMenuRegia()
                    End If

                Case "03_STAMPANTI"
                    Me.Hide()
                    clsEvWorking.OpenOperation(oConnection, "REGIA_STAMPANTI")

                    Dim oFrmStampanti As New DralaVex.frmStampanti(oConnection)
                    oFrmStampanti.ShowDialog()
                    oFrmStampanti.Close()
                    oFrmStampanti.Dispose()
                    clsEvWorking.CloseOperation(oConnection)
                    Me.Show()
                    InitMenuRegia()

                Case "04_REGIA_POSTAZIONI"
                    Me.Hide()
                    clsEvWorking.OpenOperation(oConnection, "REGIA_POSTAZIONI")

                    Dim oFrmPostazioni As New DralaVex.frmPostazioni(oConnection)
                    oFrmPostazioni.ShowDialog()
                    oFrmPostazioni.Close()
                    oFrmPostazioni.Dispose()
                    clsEvWorking.CloseOperation(oConnection)

                    Me.Show()
                    InitMenuRegia()

                ' The room-construction submenu is shown again after each choice until it returns
                ' anything but OK or SelezioneMenu is 0. Choice 1 opens location types and 2 opens
                ' locations, each inside its own operation. Any other number just shows the
                ' submenu again.
                Case "05_REGIA_SALE"
                    Me.Hide()
                    Dim oFrmMenuCostruzioneSale As New CostruzioneSale.frmMenuCostruzioneSale
                    While oFrmMenuCostruzioneSale.ShowDialog = Windows.Forms.DialogResult.OK
                        Select Case oFrmMenuCostruzioneSale.SelezioneMenu
                            Case 0
                                Exit While

                            Case 1
                                clsEvWorking.OpenOperation(oConnection, "REGIA_TIPI_UBICAZIONE")
                                Dim oFrmTipoUbicazione As New CostruzioneSale.frmTipoUbicazione(oConnection)
                                oFrmTipoUbicazione.ShowDialog()
                                oFrmTipoUbicazione.Close()
                                oFrmTipoUbicazione.Dispose()
                                clsEvWorking.CloseOperation(oConnection)

                            Case 2
                                clsEvWorking.OpenOperation(oConnection, "REGIA_UBICAZIONI")
                                Dim oFrmUbicazione As New CostruzioneSale.frmUbicazione(oConnection)
                                oFrmUbicazione.ShowDialog()
                                oFrmUbicazione.Close()
                                oFrmUbicazione.Dispose()
                                clsEvWorking.CloseOperation(oConnection)
                        End Select
                    End While
                    Me.Show()
                    InitMenuRegia()

                Case "06_REGIA_PROMOZIONI"
                    Me.Hide()
                    clsEvWorking.OpenOperation(oConnection, "REGIA_EVBOX_CASSA_CINEMA")

                    ' This dialog receives the fixed strings "cinema" and "evolution", not
                    ' oConnection or cDataSourceParameter.
                    Dim oFrmRegiaPromozioni As New frmRegiaEvBoxCassaCinema("cinema", "evolution")
                    oFrmRegiaPromozioni.ShowDialog()
                    oFrmRegiaPromozioni.Close()
                    oFrmRegiaPromozioni.Dispose()

                    clsEvWorking.CloseOperation(oConnection)
                    Me.Show()
                    InitMenuRegia()

                Case "07_VENDITORI"
                    Me.Hide()
                    clsEvWorking.OpenOperation(oConnection, "REGIA_VENDITORI")

                    ' The module routine handles its own user interface. The form only hides,
                    ' brackets it with the operation and returns to Regia.
                    DralaVex.mdlVenditori.GestioneVenditori(oConnection)

                    clsEvWorking.CloseOperation(oConnection)
                    Me.Show()
                    InitMenuRegia()

                Case "08_FUNZIONI_EXTERNAL"
                    Me.Hide()
                    clsEvWorking.OpenOperation(oConnection, "REGIA_FUNZIONI_EXTERNAL")

                    DralaVex.mdlEditFunzioniExternal.EditFunzioniExternal(oConnection)

                    clsEvWorking.CloseOperation(oConnection)
                    Me.Show()
                    InitMenuRegia()

                ' If no provider can be created for the check, the entry returns to Regia with no
                ' message. The message appears only when the check succeeded and ExecuteWebUpdate
                ' then returned False.
                Case "09_WEB_UPDATE"
                    Me.Hide()
                    clsEvWorking.OpenOperation(oConnection, "WEB_UPDATE")
                    ' CheckAskWebUpdate builds a provider instance only to test availability, and
                    ' ExecuteWebUpdate builds its own. A failure of the update is told to the
                    ' user.
                    If CheckAskWebUpdate() Then
                        If Not ExecuteWebUpdate() Then
                            BoxMsgBox.Message("Aggiornamento web non eseguito.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                        End If
                    End If
                    clsEvWorking.CloseOperation(oConnection)
                    Me.Show()
                    InitMenuRegia()

                ' Only navigates: the flags are reset and the warehouse submenu is built, without
                ' hiding the form.
                Case "12_MAGAZZINO"
                    clsLoadArticoloImage.LoadArticoloImage = True
                    clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage = True
                    clsLoadArticoloListinoArchive.LoadArticoloListinoArchive = True
                    InitMenuMagazzino()

                Case "01_CODIFICA_ARTICOLI"
                    Me.Hide()
                    clsEvWorking.OpenOperation(oConnection, "MAIN_ARTICOLI")

                    clsLoadArticoloImage.LoadArticoloImage = True
                    clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage = True
                    clsLoadArticoloListinoArchive.LoadArticoloListinoArchive = True

                    ' The shared EditingArticolo flag is raised just before the articles dialog
                    ' and lowered right after it is disposed.
                    clsEditingArticolo.EditingArticolo = True
                    Dim oMainArticoli As New MelnoTia.frmMainArticoli(oConnection)
                    oMainArticoli.ShowDialog()
                    oMainArticoli.Close()
                    oMainArticoli.Dispose()
                    clsEditingArticolo.EditingArticolo = False
                    clsEvWorking.CloseOperation(oConnection)
                    Me.Show()
                    InitMenuMagazzino()

                Case "02_CODIFICA_ANAGRAFICA"
                    Me.Hide()
                    clsEvWorking.OpenOperation(oConnection, "EDIT_ANAGRAFICA")
                    ' The edit flag comes from ClientPC's properties, or from the database when there
                    ' is no ClientPC, and defaults to ABILITATO.
                    ' GetProprietaGenerale instead reads from the database each time.
                    Dim oFrmAnagrafica As New frmAnagrafica(oConnection, If(ClientPC Is Nothing, GetProprietaGenerale(oConnection, "FLG_EDIT_ANAGRAFICA", "ABILITATO"), ClientPC.ProprietaGenerali.GetProprieta("FLG_EDIT_ANAGRAFICA", "ABILITATO")) = "ABILITATO")
                    oFrmAnagrafica.ShowDialog()
                    oFrmAnagrafica.Close()
                    oFrmAnagrafica.Dispose()
                    clsEvWorking.CloseOperation(oConnection)
                    Me.Show()
                    InitMenuMagazzino()

                Case "03_INVENTARIO"
                    Me.Hide()
                    clsEvWorking.OpenOperation(oConnection, "INVENTARIO")

                    clsLoadArticoloImage.LoadArticoloImage = True
                    clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage = True
                    clsLoadArticoloListinoArchive.LoadArticoloListinoArchive = True

                    ' The last argument is False for the local inventory. The branch inventory
                    ' entry passes True with a branch connection.
                    Inventario(oConnection, ClientPC, False)
                    clsEvWorking.CloseOperation(oConnection)

                    Me.Show()
                    InitMenuMagazzino()

                Case "04_SCARICO_MERCE_VENDUTA"
                    Me.Hide()
                    clsEvWorking.OpenOperation(oConnection, "SCARICO_VENDITE")

                    ' Unlike most routines here, ScaricoVendite gets no ClientPC. Date.MinValue
                    ' and the two True values are passed as they stand.
                    TorviRen.MdlDocEntrataUscita.ScaricoVendite(oConnection, True, Date.MinValue, True)

                    clsEvWorking.CloseOperation(oConnection)

                    Me.Show()
                    InitMenuMagazzino()

                Case "05_ENTRATA_MERCE"
                    Me.Hide()
                    clsEvWorking.OpenOperation(oConnection, "ENTRATA_MERCE")

                    ' FLG_EDIT_CATGIACENZA = "ABILITATO" selects the mdlDocMovimentiMagazzino
                    ' routine. Any other value, or a Nothing ClientPC, selects
                    ' BollaDiEntrataMerce, which then receives ClientPC as it is, possibly
                    ' Nothing.
                    If Not ClientPC Is Nothing AndAlso ClientPC.ProprietaGenerali.GetProprieta("FLG_EDIT_CATGIACENZA", "DISABILITATO") = "ABILITATO" Then
                        TorviRen.mdlDocMovimentiMagazzino.EntrataMerce(oConnection, ClientPC, 0, Date.MinValue, 0, Nothing)
                    Else
                        TorviRen.MdlDocEntrataUscita.BollaDiEntrataMerce(oConnection, ClientPC, Nothing, Date.MinValue, False)
                    End If

                    clsEvWorking.CloseOperation(oConnection)
                    Me.Show()
                    InitMenuMagazzino()

                Case "12_ORDINE_FORNITORE"
                    Me.Hide()
                    clsEvWorking.OpenOperation(oConnection, "ORDINE_FORNITORE")
                    ' Same switch as the goods-in entry: the flag picks OrdineFornitore, otherwise
                    ' OrdineFornitoreNEW.
                    If Not ClientPC Is Nothing AndAlso ClientPC.ProprietaGenerali.GetProprieta("FLG_EDIT_CATGIACENZA", "DISABILITATO") = "ABILITATO" Then
                        TorviRen.mdlDocMovimentiMagazzino.OrdineFornitore(oConnection, ClientPC)
                    Else
                        TorviRen.MdlDocEntrataUscita.OrdineFornitoreNEW(oConnection, ClientPC)
                    End If

                    clsEvWorking.CloseOperation(oConnection)
                    Me.Show()
                    InitMenuMagazzino()

                Case "06_USCITA_MERCE"
                    Me.Hide()
                    clsEvWorking.OpenOperation(oConnection, "USCITA_MERCE")

                    ' Same switch again, choosing between UscitaMerce and BollaDiUscitaMerce.
                    If Not ClientPC Is Nothing AndAlso ClientPC.ProprietaGenerali.GetProprieta("FLG_EDIT_CATGIACENZA", "DISABILITATO") = "ABILITATO" Then
                        TorviRen.mdlDocMovimentiMagazzino.UscitaMerce(oConnection, ClientPC, 0, 0, 0)
                    Else
                        TorviRen.MdlDocEntrataUscita.BollaDiUscitaMerce(oConnection, Date.MinValue, ClientPC, False)
                    End If

                    clsEvWorking.CloseOperation(oConnection)
                    Me.Show()
                    InitMenuMagazzino()

                Case "08_OTTIMIZZAZIONE_ARCHIVI"
                    Me.Hide()

                    ' Runs only with a ClientPC whose FLG_SCARICO_VENDITE is "ABILITATO", which is
                    ' also the default when missing. Otherwise the form just reappears with no
                    ' message, and no operation is opened.
                    If ClientPC IsNot Nothing Then
                        If ClientPC.ProprietaGenerali.GetProprieta("FLG_SCARICO_VENDITE", "ABILITATO") = "ABILITATO" Then
                            clsEvWorking.OpenOperation(oConnection, "OTTIMIZZAZIONE_ARCHIVI")
                            clsLoadArticoloImage.LoadArticoloImage = True
                            clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage = True
                            clsLoadArticoloListinoArchive.LoadArticoloListinoArchive = True

                            Dim oFrmStoricizza As New TorviRen.frmStoricizza(oConnection, True)
                            oFrmStoricizza.ShowDialog()
                            oFrmStoricizza.Close()
                            oFrmStoricizza.Dispose()
                            clsEvWorking.CloseOperation(oConnection)
                        End If
                    End If

                    Me.Show()
                    InitMenuMagazzino()

                Case "09_RICONOSCIMENTO"
                    Me.Hide()
                    clsLoadArticoloImage.LoadArticoloImage = True
                    clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage = True
                    clsLoadArticoloListinoArchive.LoadArticoloListinoArchive = True

                    Dim oFrmGetBarCode As New frmGetBarCode
                    Dim cBarCodeSel As String = ""
                    ' A cancelled dialog or a blank code leaves cBarCodeSel empty, so no
                    ' recognition runs.
                    If oFrmGetBarCode.ShowDialog = Windows.Forms.DialogResult.OK Then
                        cBarCodeSel = oFrmGetBarCode.Value
                    End If
                    oFrmGetBarCode.Close()
                    oFrmGetBarCode.Dispose()
                    oFrmGetBarCode = Nothing

                    If cBarCodeSel.Trim <> "" Then
                        TorviRen.mdlDocMovimentiMagazzino.CheckRiconoscimentoBarCode(oConnection, ClientPC, cBarCodeSel)
                    End If

                    Me.Show()
                    InitMenuMagazzino()

                ' The Filiali submenu opens when propagation is enabled, or when ClientPC carries
                ' all three inventory-mode properties. Otherwise a "not enabled" message is shown
                ' and the warehouse menu is rebuilt. The FILIALI operation only spans building the
                ' menu.
                Case "10_FILIALI"
                    If (GetProprietaGenerale(oConnection, "FLG_PROPAGAZIONE", "DISABILITATO") = "ABILITATO") Then
                        ClassiArticolo.ClassiArticoli.clsEvWorking.OpenOperation(oConnection, "FILIALI")
                        clsLoadArticoloImage.LoadArticoloImage = True
                        clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage = True
                        clsLoadArticoloListinoArchive.LoadArticoloListinoArchive = True

                        InitMenuFiliali()
                        ClassiArticolo.ClassiArticoli.clsEvWorking.CloseOperation(oConnection)
                    Else
                        If ClientPC IsNot Nothing Then
                            If (ClientPC.ProprietaGenerali.GetProprieta("INVENTARIO_PROPONI_QTA_ATTESA", "").Trim <> "") Then
                                If (ClientPC.ProprietaGenerali.GetProprieta("INVENTARIO_PROPONI_QTA_ATTESA_SI", "").Trim <> "") Then
                                    If (ClientPC.ProprietaGenerali.GetProprieta("INVENTARIO_PROPONI_QTA_ATTESA_NO", "").Trim <> "") Then
                                        ClassiArticolo.ClassiArticoli.clsEvWorking.OpenOperation(oConnection, "FILIALI")
                                        clsLoadArticoloImage.LoadArticoloImage = True
                                        clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage = True
                                        clsLoadArticoloListinoArchive.LoadArticoloListinoArchive = True

                                        InitMenuFiliali()
                                        ClassiArticolo.ClassiArticoli.clsEvWorking.CloseOperation(oConnection)
                                        ' Leaves before the "not enabled" message below.
                                        Exit Sub
                                    End If
                                End If
                            End If
                        End If
                        BoxMsgBox.Message("Funzione non abilitata.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)

                        InitMenuMagazzino()
                    End If

                Case "01_PROPAGAZIONE"
                    Me.Hide()
                    ' Each branch entry rereads FLG_PROPAGAZIONE from the database, so a change
                    ' made after the submenu was built takes effect here.
                    If (GetProprietaGenerale(oConnection, "FLG_PROPAGAZIONE", "DISABILITATO") = "ABILITATO") Then
                        clsEvWorking.OpenOperation(oConnection, "PROPAGAZIONE")
                        ClassiArticolo.mdlPropagazione.PropagazioneGenerale(oConnection, True)
                        clsEvWorking.CloseOperation(oConnection)
                    Else
                        BoxMsgBox.Message("Funzione non abilitata.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                    End If

                    Me.Show()
                    InitMenuFiliali()

                ' OK with a date replaces the INVENTARIO_DATA_LOCK property. Cancelling asks
                ' whether to remove the lock, and Yes deletes it. In both of those cases lOk
                ' triggers propagation of the next-inventory date. Answering No changes nothing
                ' and propagates nothing.
                Case "02_DATA_INVENTARIO"
                    Me.Hide()
                    If (GetProprietaGenerale(oConnection, "FLG_PROPAGAZIONE", "DISABILITATO") = "ABILITATO") Then
                        Try
                            clsEvWorking.OpenOperation(oConnection, "DATA_INVENTARIO")
                            Dim cSql As String = ""
                            Dim lOk As Boolean = False
                            Dim oFrmDataInventario As New TorviRen.frmDataInventario(oConnection, True)
                            Dim dNUOVA_DataInventario As Date = Date.MinValue
                            If oFrmDataInventario.ShowDialog = Windows.Forms.DialogResult.OK Then
                                dNUOVA_DataInventario = oFrmDataInventario.DataInventario
                                ' Delete-then-insert keeps at most one INVENTARIO_DATA_LOCK row,
                                ' whether or not one existed before.
                                cSql = "delete from PROPRIETA_GENERALI where PROPRIETA = 'INVENTARIO_DATA_LOCK'"
                                oConnection.ExecuteNonQuery(cSql, True)
                                cSql = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE) values ('INVENTARIO_DATA_LOCK', :pDATA)"
                                ' The chosen date travels as a bound parameter rather than as text
                                ' in the SQL.
                                oConnection.ExecuteNonQuery(cSql, New clsParameters(":pDATA", dNUOVA_DataInventario), True)
                                lOk = True
                            ElseIf BoxMsgBox.Message("Eliminare il vincolo della data minima dell'inventario ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                cSql = "delete from PROPRIETA_GENERALI where PROPRIETA = 'INVENTARIO_DATA_LOCK'"
                                oConnection.ExecuteNonQuery(cSql, True)
                                lOk = True
                            End If
                            If lOk Then
                                ClassiArticolo.mdlPropagazione.PropagaDatProssimoInventario(oConnection)
                            End If
                        Catch ex As Exception
                            ' Any failure in the dialog, the statements or the propagation is
                            ' reported here. CloseOperation follows outside the Try, so it still
                            ' runs.
                            BoxMsgBox.Message("Errore durante l'aggiornamento della data inventario:" & vbCrLf & ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                        End Try
                        clsEvWorking.CloseOperation(oConnection)
                    Else
                        BoxMsgBox.Message("Funzione non abilitata.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                    End If

                    Me.Show()
                    InitMenuFiliali()

                Case "02_MODALITA_INVENTARI_FILIALI"
                    ' Reloads the cached properties first, so the mode read below reflects the
                    ' database, including a switch made on a previous visit to this entry.
                    ClientPC.ProprietaGenerali.ReloadAllProprieta()
                    If ClientPC IsNot Nothing AndAlso (ClientPC.ProprietaGenerali.GetProprieta("INVENTARIO_PROPONI_QTA_ATTESA", "").Trim <> "") AndAlso ClientPC IsNot Nothing AndAlso (ClientPC.ProprietaGenerali.GetProprieta("INVENTARIO_PROPONI_QTA_ATTESA_SI", "").Trim <> "") AndAlso ClientPC IsNot Nothing AndAlso (ClientPC.ProprietaGenerali.GetProprieta("INVENTARIO_PROPONI_QTA_ATTESA_NO", "").Trim <> "") Then
                        Dim cInvClass As String = ClientPC.ProprietaGenerali.GetProprieta("INVENTARIO_PROPONI_QTA_ATTESA", "ABILITATO")
                        ' Picks the label of the current mode and of the other mode. For example,
                        ' with the mode "ABILITATO", the _SI label is shown as current and the _NO
                        ' label as the alternative. Any other mode value swaps them.
                        Dim cInvClassSi As String = ClientPC.ProprietaGenerali.GetProprieta(IIf(cInvClass = "ABILITATO", "INVENTARIO_PROPONI_QTA_ATTESA_SI", "INVENTARIO_PROPONI_QTA_ATTESA_NO"), "")
                        Dim cInvClassNo As String = ClientPC.ProprietaGenerali.GetProprieta(IIf(cInvClass = "ABILITATO", "INVENTARIO_PROPONI_QTA_ATTESA_NO", "INVENTARIO_PROPONI_QTA_ATTESA_SI"), "")
                        ' Two confirmations are needed before anything is written: first whether
                        ' to change, then whether to switch to the named alternative.
                        If BoxMsgBox.MessageQuestion("Modalità inventario:" & vbCrLf & cInvClassSi & vbCrLf & "Modificarla ?", MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                            If BoxMsgBox.MessageQuestion("Passare alla Modalità inventario:" & vbCrLf & cInvClassNo & vbCrLf & "?", MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                Try
                                    ' Any value other than "ABILITATO" is treated as disabled, so
                                    ' the update writes the opposite: "DISABILITATO" becomes
                                    ' "ABILITATO", and an unexpected value also becomes
                                    ' "ABILITATO".
                                    If cInvClass = "ABILITATO" Then
                                        oConnection.ExecuteNonQuery("UPDATE PROPRIETA_GENERALI SET VALORE = 'DISABILITATO' WHERE PROPRIETA = 'INVENTARIO_PROPONI_QTA_ATTESA'", False)
                                    Else
                                        oConnection.ExecuteNonQuery("UPDATE PROPRIETA_GENERALI SET VALORE = 'ABILITATO' WHERE PROPRIETA = 'INVENTARIO_PROPONI_QTA_ATTESA'", False)
                                    End If
                                Catch ex As Exception
                                    BoxMsgBox.Message("Errore durante la modifica della modalità inventario:" & vbCrLf & ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                                End Try
                            End If
                        End If
                        ' The branch submenu is rebuilt after the choice, whether or not the mode
                        ' was changed.
                        InitMenuFiliali()
                    Else
                        BoxMsgBox.Message("Funzione non abilitata.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                        ' Without the three properties, the user goes back to the warehouse menu,
                        ' not the branch menu.
                        InitMenuMagazzino()
                        Exit Select
                    End If

                ' The branch is chosen and connected to through SelectAndConnectToFiliale.
                ' Abandoning the choice or a failed connection gives Nothing, and only the
                ' operation is closed. This entry owns the branch connection and closes and
                ' disposes it here.
                Case "03_INVENTARI_FILIALI"
                    Me.Hide()
                    If (GetProprietaGenerale(oConnection, "FLG_PROPAGAZIONE", "DISABILITATO") = "ABILITATO") Then
                        clsEvWorking.OpenOperation(oConnection, "INVENTARI_FILIALI")
                        Dim oConnectionFiliale As IConnection = Nothing
                        Dim nIdAnagraficaFiliale As Long = 0
                        oConnectionFiliale = SelectAndConnectToFiliale(oConnection, nIdAnagraficaFiliale)
                        If Not oConnectionFiliale Is Nothing Then
                            clsLoadArticoloImage.LoadArticoloImage = True
                            clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage = True
                            clsLoadArticoloListinoArchive.LoadArticoloListinoArchive = True
                            ' Runs the same Inventario routine as the local entry, on the branch
                            ' connection and with True as the last argument.
                            Inventario(oConnectionFiliale, ClientPC, True)
                            oConnectionFiliale.Close()
                            oConnectionFiliale.Dispose()
                            oConnectionFiliale = Nothing
                        End If
                        clsEvWorking.CloseOperation(oConnection)
                    Else
                        BoxMsgBox.Message("Funzione non abilitata.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                    End If

                    Me.Show()
                    InitMenuFiliali()

                Case "04_ENTRATE_MERCE_FILIALI"
                    Me.Hide()
                    If (GetProprietaGenerale(oConnection, "FLG_PROPAGAZIONE", "DISABILITATO") = "ABILITATO") Then
                        clsEvWorking.OpenOperation(oConnection, "ENTRATA_MERCE_FIALIALI")
                        Dim oConnectionFiliale As IConnection = Nothing
                        Dim nIdAnagraficaFiliale As Long = 0
                        oConnectionFiliale = SelectAndConnectToFiliale(oConnection, nIdAnagraficaFiliale)
                        If Not oConnectionFiliale Is Nothing Then
                            ' Goods-in runs on the branch connection with True as the last
                            ' argument, while ClientPC stays the local one.
                            TorviRen.MdlDocEntrataUscita.BollaDiEntrataMerce(oConnectionFiliale, ClientPC, Nothing, Date.MinValue, True)
                            oConnectionFiliale.Close()
                            oConnectionFiliale.Dispose()
                            oConnectionFiliale = Nothing
                        End If
                        clsEvWorking.CloseOperation(oConnection)
                    Else
                        BoxMsgBox.Message("Funzione non abilitata.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                    End If

                    Me.Show()
                    InitMenuFiliali()

                Case "05_USCITE_MERCE_FILIALI"
                    Me.Hide()
                    If (GetProprietaGenerale(oConnection, "FLG_PROPAGAZIONE", "DISABILITATO") = "ABILITATO") Then
                        clsEvWorking.OpenOperation(oConnection, "USCITA_MERCE_FILIALI")
                        Dim oConnectionFiliale As IConnection = Nothing
                        Dim nIdAnagraficaFiliale As Long = 0
                        oConnectionFiliale = SelectAndConnectToFiliale(oConnection, nIdAnagraficaFiliale)
                        If Not oConnectionFiliale Is Nothing Then
                            ' Same pattern as branch goods-in, using BollaDiUscitaMerce on the
                            ' branch connection.
                            TorviRen.MdlDocEntrataUscita.BollaDiUscitaMerce(oConnectionFiliale, Date.MinValue, ClientPC, True)
                            oConnectionFiliale.Close()
                            oConnectionFiliale.Dispose()
                            oConnectionFiliale = Nothing
                        End If
                        clsEvWorking.CloseOperation(oConnection)
                    Else
                        BoxMsgBox.Message("Funzione non abilitata.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                    End If

                    Me.Show()
                    InitMenuFiliali()

                Case "06_STORNI_FILIALI"
                    Me.Hide()
                    If (GetProprietaGenerale(oConnection, "FLG_PROPAGAZIONE", "DISABILITATO") = "ABILITATO") Then
                        clsEvWorking.OpenOperation(oConnection, "STORNO_FILIALI")
                        Dim oConnectionFiliale As IConnection = Nothing
                        Dim nIdAnagraficaFiliale As Long = 0
                        oConnectionFiliale = SelectAndConnectToFiliale(oConnection, nIdAnagraficaFiliale)
                        If Not oConnectionFiliale Is Nothing Then
                            ' ResetConnessioneCinema is called before and after working on the
                            ' branch, around the new ClientPC, login and reversal screens built on
                            ' the branch connection.
                            Call frmBoxBar.ResetConnessioneCinema()
                            Dim oClientPC As New ClientPC(oConnectionFiliale)

                            Dim lOperatoreLoginOk As Boolean = False
                            Dim oOperatore As clsOperatoreBox = Nothing
                            ' The operator logs in against the branch database with the
                            ' STORNO_CASSA_BAR operation. Reversals open only after a successful
                            ' login, using the operator returned.
                            Dim oFrmLoginUser As New frmLoginUser(oConnectionFiliale, Nothing, 0, "STORNO_CASSA_BAR")
                            If oFrmLoginUser.ShowDialog = Windows.Forms.DialogResult.OK Then
                                oOperatore = oFrmLoginUser.Operatore
                                lOperatoreLoginOk = True
                            End If
                            oFrmLoginUser.Close()
                            oFrmLoginUser.Dispose()
                            oFrmLoginUser = Nothing

                            If lOperatoreLoginOk Then
                                Try
                                    ' Errors from the reversal screen are swallowed, so the branch
                                    ' connection is still closed below.
                                    Dim oFrmStorni As New EvBox.frmStorni(oConnectionFiliale, Nothing, Nothing, Nothing, oOperatore, Nothing)
                                    oFrmStorni.ShowDialog()
                                    oFrmStorni.Dispose()
                                Catch ex As Exception

                                End Try
                            End If

                            oConnectionFiliale.Close()
                            oConnectionFiliale.Dispose()
                            oConnectionFiliale = Nothing
                            Call frmBoxBar.ResetConnessioneCinema()
                        End If
                        clsEvWorking.CloseOperation(oConnection)
                    Else
                        BoxMsgBox.Message("Funzione non abilitata.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                    End If

                    Me.Show()
                    InitMenuFiliali()

                ' Unlike the other branch entries, this one needs no branch selection and works on
                ' the main connection only.
                Case "07_FILIALI_TASTIERE"
                    Me.Hide()
                    If (GetProprietaGenerale(oConnection, "FLG_PROPAGAZIONE", "DISABILITATO") = "ABILITATO") Then
                        clsEvWorking.OpenOperation(oConnection, "TASTIERE_FILIALI_ZONE")
                        Dim oFrmTastiereFilialiZone As New DralaVex.frmTastiereFilialiZone(oConnection)
                        oFrmTastiereFilialiZone.ShowDialog()
                        oFrmTastiereFilialiZone.Close()
                        oFrmTastiereFilialiZone.Dispose()
                        clsEvWorking.CloseOperation(oConnection)
                    Else
                        BoxMsgBox.Message("Funzione non abilitata.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                    End If

                    Me.Show()
                    InitMenuFiliali()

                Case "08_ORDINI_FILIALI"
                    Me.Hide()
                    If (GetProprietaGenerale(oConnection, "FLG_PROPAGAZIONE", "DISABILITATO") = "ABILITATO") Then
                        clsEvWorking.OpenOperation(oConnection, "ORDINI_FILIALI")
                        Dim oConnectionFiliale As IConnection = Nothing
                        Dim nIdAnagraficaFiliale As Long = 0
                        ' nIdAnagraficaFiliale is filled by reference during the selection and
                        ' passed on, with both connections, to the confirmation of branch orders.
                        oConnectionFiliale = SelectAndConnectToFiliale(oConnection, nIdAnagraficaFiliale)
                        If Not oConnectionFiliale Is Nothing Then
                            Call frmBoxBar.ResetConnessioneCinema()
                            Try
                                ' Errors are swallowed, so the branch connection is always closed
                                ' and ResetConnessioneCinema called again.
                                Call TorviRen.MdlDocEntrataUscita.ConfermaOrdineFornitoreFiliale(oConnection, oConnectionFiliale, nIdAnagraficaFiliale)
                            Catch ex As Exception
                            End Try
                            oConnectionFiliale.Close()
                            oConnectionFiliale.Dispose()
                            oConnectionFiliale = Nothing
                            Call frmBoxBar.ResetConnessioneCinema()
                        End If
                        clsEvWorking.CloseOperation(oConnection)
                    Else
                        BoxMsgBox.Message("Funzione non abilitata.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                    End If

                    Me.Show()
                    InitMenuFiliali()

                Case "11_LISTINI"
                    Me.Hide()
                    ' FLG_EDIT_LISTINO_VENDITA defaults to "ABILITATO". Any other stored value
                    ' skips the price-list grid without a message.
                    If GetProprietaGenerale(oConnection, "FLG_EDIT_LISTINO_VENDITA", "ABILITATO") = "ABILITATO" Then
                        clsEvWorking.OpenOperation(oConnection, "GRID_LISTINI")
                        Dim oFrmGridLiistini As New frmGridLiistini(oConnection, -1, -1, -1, -1)
                        oFrmGridLiistini.ShowDialog()
                        oFrmGridLiistini.Close()
                        oFrmGridLiistini.Dispose()
                        clsEvWorking.CloseOperation(oConnection)
                    End If
                    Me.Show()
                    InitMenuMagazzino()

                Case "12_FATTURE_NCC"
                    Me.Hide()
                    clsEvWorking.OpenOperation(oConnection, "FATTURE_NCC")

                    TorviRen.mdlDocMovimentiMagazzino.VisualizzaFattureNoteDiCredito(oConnection, ClientPC)

                    clsEvWorking.CloseOperation(oConnection)
                    Me.Show()
                    InitMenuMagazzino()

                Case "08_LINGUE"
                    InitMenuLingue()

                ' Each language entry sets the culture through the shared clsCulturMessages,
                ' passing the connection, and then returns to the main menu rather than the
                ' languages menu.
                Case "01_ITALIANO"
                    clsCulturMessages.SetCulturCode("it-IT", oConnection)
                    InitMainMenu()

                Case "02_INGLESE"
                    clsCulturMessages.SetCulturCode("en-US", oConnection)
                    InitMainMenu()

                Case "03_FRANCESE"
                    clsCulturMessages.SetCulturCode("fr-FR", oConnection)
                    InitMainMenu()

                Case "04_TEDESCO"
                    clsCulturMessages.SetCulturCode("de-DE", oConnection)
                    InitMainMenu()

                Case "05_SPAGNOLO"
                    clsCulturMessages.SetCulturCode("es-ES", oConnection)
                    InitMainMenu()

                Case "06_PORTOGHESE"
                    clsCulturMessages.SetCulturCode("pt-PT", oConnection)
                    InitMainMenu()

                Case "07_BRASILIANO"
                    clsCulturMessages.SetCulturCode("pt-BR", oConnection)
                    InitMainMenu()

                Case "99_TRANSLATE"
                    Me.Hide()
                    ' Errors from the translation editor are swallowed, so the form is always
                    ' shown again and the languages menu rebuilt.
                    Try
                        Dim oFrmTranslate As New frmTranslate(oConnection)
                        oFrmTranslate.ShowDialog()
                        oFrmTranslate.Close()
                        oFrmTranslate.Dispose()
                    Catch ex As Exception

                    End Try
                    Me.Show()
                    InitMenuLingue()

                ' The centre option of the main menu ends the form with DialogResult OK.
                Case "EXIT"
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    Me.Close()

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the provider factory returns an instance without throwing. The
    ''' instance itself is discarded.
    ''' </summary>
    Private Function CheckAskWebUpdate() As Boolean
        Dim lReturn As Boolean = False

        Try
            lReturn = (clsWebUpdateDllProvider.CreateInstance(oConnection) IsNot Nothing)
        Catch ex As Exception
            lReturn = False
        End Try

        Return lReturn
    End Function

    ''' <summary>
    ''' Creates a fresh provider and runs UpdateWeb on the main connection. Returns False when no
    ''' instance is created or when creation or UpdateWeb throws. A completed update returns True.
    ''' </summary>
    Private Function ExecuteWebUpdate() As Boolean
        Dim lReturn As Boolean = False

        Try
            Dim oIwebUpdate As IWebUpdate = clsWebUpdateDllProvider.CreateInstance(oConnection)
            lReturn = (oIwebUpdate IsNot Nothing)
            If lReturn Then
                oIwebUpdate.UpdateWeb(oConnection)
            End If
        Catch ex As Exception
            lReturn = False
        End Try

        Return lReturn
    End Function

    ''' <summary>
    ''' Activated fires again each time the form regains focus, for example after Me.Show following
    ''' a dialog. The FirstTime guard makes the starting menu build only on the first activation.
    ''' </summary>
    Private Sub frmEvolutionMain_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        If Not FirstTime Then
            FirstTime = True

            InitStartMenu()
        End If
    End Sub

    ''' <summary>
    ''' A non-blank RootMenu is routed through SelectionChanged as a synthetic option with that key.
    ''' For example, "12_MAGAZZINO" reaches the "12_MAGAZZINO" Case and builds the warehouse menu
    ''' with "Uscita" in the centre. The key does not start with BACK_, so the close check is
    ''' skipped. A value matching no Case builds no menu.
    ''' </summary>
    Private Sub InitStartMenu()
        If UsrCircleMenu.RootMenu.Trim <> "" Then
            Dim oCircleMenuSingLOption As New clsCircleMenuSingleOption(UsrCircleMenu.RootMenu, "", True, Nothing)
            Call UsrCircleMenu_SelectionChanged(oCircleMenuSingLOption)
        Else
            InitMainMenu()
        End If
    End Sub

    Private Sub frmEvolutionMain_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        ' Centres the menu. "/" gives a Double that Option Strict Off rounds into the integer
        ' property. For example, a width of 1025 and a control width of 600 give 212.5, which
        ' rounds to 212 under banker's rounding.
        UsrCircleMenu.Left = (Me.Width - UsrCircleMenu.Width) / 2
        UsrCircleMenu.Top = (Me.Height - UsrCircleMenu.Height) / 2
    End Sub

    ''' <summary>
    ''' Cached answer of ExistCinema. It is meaningful only once lExistCinemaChecked is True.
    ''' </summary>
    Private lExistCinema As Boolean = False
    ''' <summary>
    ''' Set once and never cleared, so the probe runs at most once per form instance. Later calls
    ''' return the cached value.
    ''' </summary>
    Private lExistCinemaChecked As Boolean = False
    ''' <summary>
    ''' Reports whether the cinema database is reachable. First it logs in as evolution and queries
    ''' operatori through the dblink_cinema database link. If that fails, it tries a direct cinema
    ''' login. The first caller to take the lock does the probing, and any other caller waits and
    ''' then reads the cache.
    ''' </summary>
    Private Function ExistCinema(ByVal lWaitVisible As Boolean) As Boolean
        Dim lReturn As Boolean = False
        Dim oFrmWaitMessage As ClassiInterfaccia.frmWaitMessage = Nothing

        ' The wait window is shown before waiting on the lock, so a UI caller sees it while the
        ' background thread finishes. The flag is read outside the lock, so the window may appear
        ' briefly even if the check completes meanwhile.
        If lWaitVisible AndAlso Not lExistCinemaChecked Then
            oFrmWaitMessage = New ClassiInterfaccia.frmWaitMessage
            oFrmWaitMessage.Message = "Attendere..."
            oFrmWaitMessage.TopMost = True
            oFrmWaitMessage.Show()
        End If

        SyncLock oLockExistCinema
            If lExistCinemaChecked Then
                lReturn = lExistCinema
            Else
                Try
                    Dim cSql As String = ""
                    Dim oConnectionCinema As CConnectionOracle
                    oConnectionCinema = New CConnectionOracle
                    ' A blank data source parameter falls back to "evolution".
                    oConnectionCinema.ConnectionString = "user=evolution;password=<password>;data source=" & IIf(cDataSourceParameter.Trim = "", "evolution", cDataSourceParameter) & ";"
                    Try
                        oConnectionCinema.Open()
                        ' The rows are not used: reaching this line without an exception is what
                        ' counts as success.
                        cSql = "select * from operatori@dblink_cinema"
                        Dim oRecordSet As IRecordSet = oConnectionCinema.ExecuteQuery(cSql)
                        lReturn = True
                    Catch ex As Exception
                        lReturn = False
                    End Try
                    oConnectionCinema.Close()

                    If Not lReturn Then
                        Try
                            Dim oConnectionCinemaOther As CConnectionOracle
                            oConnectionCinemaOther = New CConnectionOracle
                            ' The fallback always uses data source "cinema", whatever
                            ' cDataSourceParameter holds. Here success is just Open returning
                            ' True.
                            oConnectionCinemaOther.ConnectionString = "user=cinema;password=<password>;data source=cinema;"
                            lReturn = oConnectionCinemaOther.Open()
                            oConnectionCinemaOther.Close()

                        Catch ex As Exception
                            lReturn = False
                        End Try
                    End If

                    ' Stored only if nothing above escaped the inner handlers. Otherwise the cache
                    ' keeps False.
                    lExistCinema = lReturn

                Catch ex As Exception
                End Try
                ' Marked as checked even after a failure, so a database that was unreachable once
                ' stays reported as absent.
                lExistCinemaChecked = True
            End If
        End SyncLock

        ' The wait window is closed after the lock is released, whether or not the probe ran.
        If Not oFrmWaitMessage Is Nothing Then
            oFrmWaitMessage.Close()
            oFrmWaitMessage.Dispose()
            oFrmWaitMessage = Nothing
        End If

        Return lReturn
    End Function

    ''' <summary>
    ''' Reads one value from PROPRIETA_GENERALI on every call, with no cache. The default is
    ''' returned when there is no row, the value is NULL, or any error occurs. For example, without
    ''' a FLG_PROPAGAZIONE row, a call with default "DISABILITATO" returns "DISABILITATO". The
    ''' oConnection parameter shadows the field of the same name.
    ''' </summary>
    Private Function GetProprietaGenerale( _
         ByVal oConnection As IConnection, _
         ByVal Proprieta As String, _
         ByVal cDefaultValue As String _
     ) As String
        Dim cReturn As String = cDefaultValue
        Try
            Dim cSql As String = ""
            Dim oRecordSet As IRecordSet

            cSql = "select VALORE from PROPRIETA_GENERALI where PROPRIETA = :pPROPRIETA"
            oRecordSet = oConnection.ExecuteQuery(cSql, New clsParameters(":pPROPRIETA", Proprieta))

            ' Only the first row is read if the property appears more than once.
            If Not oRecordSet.EOF AndAlso Not oRecordSet.Fields("valore").IsNull Then
                cReturn = oRecordSet.Fields("valore").Value.ToString
            End If
            oRecordSet.Close()
        Catch ex As Exception

        End Try

        Return cReturn
    End Function

    ''' <summary>
    ''' Returns Nothing when the user abandons, no branch exists, the lookup fails or the connection
    ''' cannot be opened. In every such case the caller skips the branch work. nIdAnagrafica is set
    ''' only for a recognised selection.
    ''' </summary>
    Private Function SelectAndConnectToFiliale(ByVal oConnection As IConnection, ByRef nIdAnagrafica As Long) As IConnection
        Dim oReturn As IConnection = Nothing

        Dim cTnsName As String = SelectTnsNameFiliale(oConnection, nIdAnagrafica)
        If cTnsName.Trim <> "" Then
            oReturn = GetConnectionFiliale(cTnsName)
        End If

        Return oReturn
    End Function

    ''' <summary>
    ''' Lists branches joined to their records, ordered by description, in a menu whose first entry
    ''' "Abbandona" has an empty value. The chosen TNS name is returned as a string, or empty when
    ''' the user abandons or an error occurs. Two branches with the same TNS name make
    ''' Dictionary.Add throw, and the catch then returns an empty name.
    ''' </summary>
    Private Function SelectTnsNameFiliale(ByVal oConnection As IConnection, ByRef nIdAnagrafica As Long) As Object
        Dim cReturn As String = ""
        Try
            Dim oRecordSet As IRecordSet
            Dim cSql As String = "SELECT ANAGRAFICA.IDANAGRAFICA, ANAGRAFICA.DESCR, FILIALI.TNS_NAME FROM ANAGRAFICA, FILIALI WHERE ANAGRAFICA.IDANAGRAFICA = FILIALI.IDANAGRAFICA ORDER BY ANAGRAFICA.DESCR"
            oRecordSet = oConnection.ExecuteQuery(cSql)
            Dim oDictTnsName As New Dictionary(Of String, Long)
            If Not oRecordSet.EOF Then
                Dim oCollection As New Collection()

                Dim oBoxMsgBoxOptionMenu As frmBoxMenu.BoxMsgBoxOptionMenu

                ' Choosing this first entry yields an empty string, which
                ' SelectAndConnectToFiliale treats as no branch.
                oBoxMsgBoxOptionMenu = New frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "")
                oCollection.Add(oBoxMsgBoxOptionMenu)

                While Not oRecordSet.EOF
                    oBoxMsgBoxOptionMenu = New frmBoxMenu.BoxMsgBoxOptionMenu(oRecordSet.Fields("descr").Value.ToString, oRecordSet.Fields("tns_name").Value.ToString)
                    oDictTnsName.Add(oRecordSet.Fields("tns_name").Value.ToString, oRecordSet.Fields("idanagrafica").Value)
                    oCollection.Add(oBoxMsgBoxOptionMenu)
                    oRecordSet.MoveNext()
                End While
                oRecordSet.Close()

                cReturn = BoxMsgBox.MessageMenuFreeResult("Filiali", "Selezionare la filiale", oCollection, False, Nothing)
                ' The returned text is looked up as a TNS name. The branch id is filled only on a
                ' match, but a non-empty result is returned either way.
                If cReturn.Trim <> "" AndAlso oDictTnsName.ContainsKey(cReturn) Then
                    nIdAnagrafica = oDictTnsName(cReturn)
                End If

            Else
                ' An empty join shows a message and returns an empty name.
                BoxMsgBox.Message("Nessuna filiale trovata.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
            End If

            oRecordSet.Close()

        Catch ex As Exception
            cReturn = ""
        End Try

        Return cReturn
    End Function

    ''' <summary>
    ''' Opens an evolution connection to the given TNS name. Returns Nothing when opening throws or
    ''' the state is not Open, and in that case shows "Errore di connessione." itself, so callers
    ''' add no message of their own.
    ''' </summary>
    Private Function GetConnectionFiliale(ByVal cTnsName As String) As IConnection
        Dim oReturn As IConnection

        oReturn = Nothing

        Try
            oReturn = New CConnectionOracle
            oReturn.ConnectionString = "user=evolution;password=<password>;data source=" & cTnsName.Trim & ";"
            oReturn.Open()

            ' Handles a failed open that does not throw, cleaning up and returning Nothing.
            If oReturn.State <> ConnectionState.Open Then
                oReturn.Close()
                oReturn.Dispose()
                oReturn = Nothing
            End If

        Catch ex As Exception

            ' Cleanup errors are swallowed so that the original failure ends with Nothing and the
            ' message below.
            Try
                If (Not oReturn Is Nothing) Then
                    oReturn.Dispose()
                    oReturn.Close()
                End If
            Catch exc As Exception
            End Try
            oReturn = Nothing

        End Try

        If oReturn Is Nothing Then
            BoxMsgBox.Message("Errore di connessione.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
        End If

        Return oReturn
    End Function

End Class
