' Declares the state of the main Windows Forms window: the controls and components it is built
' from, constants shared with other code, settings read from the application configuration, and
' plain fields that carry user rights, the current selection and editor state from one event to
' the next. Every instance field starts at its type default (False, 0, Nothing or Date.MinValue)
' until some code assigns it. The Shared ReadOnly settings are read once, when the class is first
' used. If the TTX_Pool connection string is absent, reading its ConnectionString fails during
' that one-time setup and appears as a TypeInitializationException, while an absent AppSettings
' key simply yields Nothing.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports System.IO
Partial Public Class Win
    Inherits System.Windows.Forms.Form

#Region " ========== DATA ========== "

    ''' <summary>
    ''' WithEvents lets methods attach to these fields with Handles clauses. Assigning a new
    ''' instance to such a field unhooks those handlers from the old object and hooks them to the
    ''' new one, and assigning Nothing leaves them attached to no object. Friend makes each field
    ''' reachable from anywhere in the same assembly, not only from this form.
    ''' </summary>
    Friend WithEvents MIM_Export As System.Windows.Forms.MenuItem
    Friend WithEvents MIM_Import As System.Windows.Forms.MenuItem
    Friend WithEvents CM_Mag As System.Windows.Forms.ContextMenu
    ''' <summary>
    ''' System.Windows.Forms timers raise Tick through the form's message loop, so the handlers of
    ''' this timer and of TimStore, Tim and TTT always run on the UI thread, one at a time, and
    ''' never overlap with control events.
    ''' </summary>
    Friend WithEvents TimBlink As System.Windows.Forms.Timer
    Friend WithEvents TT As System.Windows.Forms.ToolTip
    Friend WithEvents TimStore As System.Windows.Forms.Timer
    Friend WithEvents MIP_NewPG As System.Windows.Forms.MenuItem
    Friend WithEvents CM_MultiPG As System.Windows.Forms.ContextMenu
    Friend WithEvents MIM_Remove As System.Windows.Forms.MenuItem
    Friend WithEvents MIE_NewPG As System.Windows.Forms.MenuItem
    Friend WithEvents CM_Empty As System.Windows.Forms.ContextMenu
    Friend WithEvents MIP_Prop As System.Windows.Forms.MenuItem
    Friend WithEvents MIS_Plan As System.Windows.Forms.MenuItem
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MI1_Remove As System.Windows.Forms.MenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TCR As System.Windows.Forms.TabControl
    Friend WithEvents MI1_1 As System.Windows.Forms.MenuItem
    Friend WithEvents TP_NewPG As System.Windows.Forms.TabPage
    Friend WithEvents NP_Psub As System.Windows.Forms.Panel
    Friend WithEvents MI1_Properties As System.Windows.Forms.MenuItem
    Friend WithEvents Label3 As System.Windows.Forms.Label
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal, and setting it outside Minimum..Maximum throws
    ''' ArgumentOutOfRangeException. Converting it to Integer with CInt rounds half to even, so 2.5
    ''' becomes 2.
    ''' </summary>
    Friend WithEvents NP_PGsub As System.Windows.Forms.NumericUpDown
    Friend WithEvents NP_Pnum As System.Windows.Forms.Panel
    Friend WithEvents NP_PGnum As System.Windows.Forms.NumericUpDown
    Friend WithEvents NP_PR As System.Windows.Forms.Panel
    Friend WithEvents NP_R4 As System.Windows.Forms.RadioButton
    Friend WithEvents NP_R3 As System.Windows.Forms.RadioButton
    Friend WithEvents NP_R1 As System.Windows.Forms.RadioButton
    Friend WithEvents NP_R2 As System.Windows.Forms.RadioButton
    Friend WithEvents NP_Bcreate As System.Windows.Forms.Button
    Friend WithEvents NP_Bdir As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CM_PG1 As System.Windows.Forms.ContextMenu
    Friend WithEvents NP_Bfind As System.Windows.Forms.Button
    Friend WithEvents NP_PGnumber As System.Windows.Forms.TextBox
    Friend WithEvents NP_Dir As System.Windows.Forms.TextBox
    Friend WithEvents TP_Fields As System.Windows.Forms.TabPage
    Friend WithEvents FI_Position As System.Windows.Forms.GroupBox
    Friend WithEvents MI1_NewPG As System.Windows.Forms.MenuItem
    Friend WithEvents MI1_Fields As System.Windows.Forms.MenuItem
    Friend WithEvents MIM_NewPG As System.Windows.Forms.MenuItem
    Friend WithEvents MIS_CreateEmpty As System.Windows.Forms.MenuItem
    Friend WithEvents MIP_Remove As System.Windows.Forms.MenuItem
    Friend WithEvents cbPredefSize As System.Windows.Forms.ComboBox
    Friend WithEvents PR_IS As System.Windows.Forms.CheckBox
    Friend WithEvents PR_UP As System.Windows.Forms.CheckBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents MIS_1 As System.Windows.Forms.MenuItem
    Friend WithEvents sREF As System.Windows.Forms.TextBox
    Friend WithEvents iREF As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents DI_IdeDG As System.Windows.Forms.DataGrid
    Friend WithEvents TCVP As System.Windows.Forms.TabControl
    Friend WithEvents TCVK As System.Windows.Forms.TabControl
    Friend WithEvents TCUU As System.Windows.Forms.TabControl
    Friend WithEvents TP_DeId As System.Windows.Forms.TabPage
    Friend WithEvents TP_DeVk As System.Windows.Forms.TabPage
    Friend WithEvents DeVkTV As System.Windows.Forms.TreeView
    Friend WithEvents TPuu_PGRI As System.Windows.Forms.TabPage
    ''' <summary>
    ''' ImageList images are addressed by zero-based position, which is how the I_ index constants
    ''' declared further down pick an image.
    ''' </summary>
    Friend WithEvents Icons As System.Windows.Forms.ImageList
    Friend WithEvents TPuu_OtSe As System.Windows.Forms.TabPage
    Friend WithEvents TPuu_VkRI As System.Windows.Forms.TabPage
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents URVkRi_Users As System.Windows.Forms.ListBox
    Friend WithEvents URVkRi_Tree As System.Windows.Forms.TreeView
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents TP_Prev As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Assigning a new Image to PictureBox.Image does not dispose the previous image, so whoever
    ''' replaces it also owns releasing the old one.
    ''' </summary>
    Friend WithEvents Preview As System.Windows.Forms.PictureBox
    Friend WithEvents TTT As System.Windows.Forms.Timer
    Friend WithEvents DV_Vazby As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents CM_NO As System.Windows.Forms.ContextMenu
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents DVR_H As System.Windows.Forms.TextBox
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TCVKR As System.Windows.Forms.TabControl
    Friend WithEvents VKR_Define As System.Windows.Forms.TabPage
    Friend WithEvents VKR_Import As System.Windows.Forms.TabPage
    Friend WithEvents DVI_IMG As System.Windows.Forms.PictureBox
    Friend WithEvents ToolBar2 As System.Windows.Forms.ToolBar
    Friend WithEvents VKI_Attr As System.Windows.Forms.ToolBarButton
    Friend WithEvents MIS_CreateCopy As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBarButton2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents DVI_Path As System.Windows.Forms.TextBox
    Friend WithEvents DVI_But As System.Windows.Forms.Button
    Friend WithEvents DeVK_Info As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents PV_Time As System.Windows.Forms.TextBox
    Friend WithEvents FieldsImages As System.Windows.Forms.ImageList
    Friend WithEvents CH1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents CH2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents FI_List2 As System.Windows.Forms.ListView
    ''' <summary>
    ''' TextBox.Text is a free String, and nothing in the control limits PR_AddDays or PR_AddMonths
    ''' to digits. Any numeric use needs a parse that can fail.
    ''' </summary>
    Friend WithEvents PR_AddDays As System.Windows.Forms.TextBox
    Friend WithEvents MIS_Remove As System.Windows.Forms.MenuItem
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents PR_AddMonths As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents TPM_RIG As System.Windows.Forms.TabPage
    Friend WithEvents DVR_W As System.Windows.Forms.TextBox
    Friend WithEvents TPM_VK As System.Windows.Forms.TabPage
    Friend WithEvents DVR_But As System.Windows.Forms.Button
    Friend WithEvents TPM_VP As System.Windows.Forms.TabPage
    Friend WithEvents DVR_Name As System.Windows.Forms.TextBox
    Friend WithEvents TPM_SCH As System.Windows.Forms.TabPage
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents MainTC As System.Windows.Forms.TabControl
    Friend WithEvents LB2 As System.Windows.Forms.Label
    Friend WithEvents LB6 As System.Windows.Forms.Label
    Friend WithEvents URVkRi_IV_Edit As System.Windows.Forms.CheckBox
    Friend WithEvents URVkRi_PV_Show As System.Windows.Forms.CheckBox
    Friend WithEvents URVkRi_PV_Edit As System.Windows.Forms.CheckBox
    Friend WithEvents Tim As System.Windows.Forms.Timer
    Friend WithEvents URVkRi_ID_Edit As System.Windows.Forms.CheckBox
    Friend WithEvents URVkRi_FI_Edit As System.Windows.Forms.CheckBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents DVR_ID As System.Windows.Forms.ComboBox
    Friend WithEvents VKR_Periods As System.Windows.Forms.TabPage
    Friend WithEvents Splitter4 As System.Windows.Forms.Splitter
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents VKRPe_List As System.Windows.Forms.ListView
    Friend WithEvents VKRPe_Panel As System.Windows.Forms.Panel
    ''' <summary>
    ''' DateTimePicker.Value always holds both a date and a time, even when the picker shows only
    ''' one of them. Comparisons that mean only the date or only the time need .Date or .TimeOfDay,
    ''' and a Value outside MinDate..MaxDate throws ArgumentOutOfRangeException.
    ''' </summary>
    Friend WithEvents VKRPe_TimeFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents VKRPe_Mo As System.Windows.Forms.CheckBox
    Friend WithEvents VKRPe_DateFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents VKRPe_DateTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents VKRPe_Tu As System.Windows.Forms.CheckBox
    Friend WithEvents VKRPe_We As System.Windows.Forms.CheckBox
    Friend WithEvents VKRPe_Th As System.Windows.Forms.CheckBox
    Friend WithEvents VKRPe_Fr As System.Windows.Forms.CheckBox
    Friend WithEvents VKRPe_Sa As System.Windows.Forms.CheckBox
    Friend WithEvents VKRPe_Su As System.Windows.Forms.CheckBox
    Friend WithEvents VKRPe_TimeTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents VKRPe_Button As System.Windows.Forms.Button
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Splitter5 As System.Windows.Forms.Splitter
    Friend WithEvents VKRPe_TV As System.Windows.Forms.ListBox
    Friend WithEvents VKRPe_FI As System.Windows.Forms.TreeView
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader12 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader13 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader14 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader15 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader16 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader17 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader18 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader19 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader20 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader21 As System.Windows.Forms.ColumnHeader
    Friend WithEvents DVR_Show As System.Windows.Forms.CheckBox
    Friend WithEvents Splitter6 As System.Windows.Forms.Splitter
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Holds components that are not controls, so they can be disposed together with the form. The
    ''' field stays Nothing until something creates the container.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    '----------------------------------------------- CONST ---------------------------------------------
    Public Const _RELEASE As String = "2006-07-27"
    ''' <summary>
    ''' _VER and _VERSION hold the same text. As Public Const, each literal is copied into every
    ''' assembly that uses it, so changing one does not change the other, and callers see a new
    ''' value only after they are recompiled.
    ''' </summary>
    Public Const _VER As String = "4.00.26"
    Public Const _VERSION As String = "4.00.26"
    ''' <summary>
    ''' The TTX OnAir control folder, a setting (ControlDir) of the program's config file.
    ''' </summary>
    Private Shared ReadOnly Control_Dir As String = System.Configuration.ConfigurationManager.AppSettings("ControlDir")
    ' The mail server of the error reports (SaveLog), a setting (SmtpServer) too.
    Private Shared ReadOnly Smtp_Server As String = System.Configuration.ConfigurationManager.AppSettings("SmtpServer")
    Public Const S_TIT As String = "GarvaTo"
    ''' <summary>
    ''' ControlChars.CrLf is always the two characters carriage return and line feed, regardless of
    ''' Environment.NewLine on the running system.
    ''' </summary>
    Private Const CRLF As String = ControlChars.CrLf
    Private Const S_E0 As String = "-- všechno"
    Private Const S_E1 As String = "-- magazín"
    Private Const S_E2 As String = "-- rotace"
    Private Const S_Empty As String = "(prázdný)"
    ''' <summary>
    ''' Being a Public Const, the length limit is compiled into any referencing code. Raising it in
    ''' one place does not reach callers that were not recompiled.
    ''' </summary>
    Public Const Max_VKlen As Integer = 50 ' Maximální délka klíče verzovaných subjektů
    '----------------------------------------------------------------------------------------------------
    '---------------------------------------------- ImageList CONSTANTS ------------------------------------------
    ' TTXOnAir.FRM_Pool == složky, soubory, vazby (Icons)
    Public Const I_White As Integer = 0
    ''' <summary>
    ''' The I_ constants run consecutively from 0 (I_White) to 7 (I_Layer). An index only selects
    ''' the intended picture while the image list keeps its images in that same order and has at
    ''' least eight of them.
    ''' </summary>
    Public Const I_NA As Integer = 1
    Public Const I_CH As Integer = 2
    Public Const I_Dir As Integer = 3
    Public Const I_Fly As Integer = 4
    Public Const I_File As Integer = 5
    Public Const I_New As Integer = 6
    Public Const I_Layer As Integer = 7
    '----------------------------------------------------------------------------------------------------
    ' prázdný barevný soubor
    Public Const F_Blank As String = "blank.pg"
    ''' <summary>
    ''' Starts as False, so nothing counts as changed until code sets the flag.
    ''' </summary>
    Private FI_Changed As Boolean
    '--------------------------------------------- ADMIN.GLOB -----------------------------------------------
    '----------------------------------------------- CONST ---------------------------------------------
    Public Shared ReadOnly CONstr As String = System.Configuration.ConfigurationManager.ConnectionStrings("TTX_Pool").ConnectionString
    '---------------------------------------------- DEFAULT USER --------------------------------------
    Public Const DefaultName As String = ""
    Public Const DefaultPassword As String = ""
    '--------------------------------------------- USER DATA ------------------------------------------
    Public SuperOP As Boolean ' Super operator
    ''' <summary>
    ''' All rights flags default to False, so a user object has none of these rights until they are
    ''' assigned explicitly.
    ''' </summary>
    Public TTXop As Boolean 'Je to běžný pracovník?
    Public PV_Show As Boolean 'Právo kontrolovat verze - zobrazit V plánovači
    Public IV_Edit As Boolean 'Právo kontrolovat importované verze - vypínat i zapínat publikování
    Public PV_Edit As Boolean 'Právo vydávat verze - vypínat i zapínat publikování
    Public ID_Edit As Boolean 'Právo manipulovat s identickými daty
    Public FI_Edit As Boolean 'Právo editovat soubory
    '--------------------------------------------------------------------------------------------------

    '--------------------------------------------- MODULE Modul1 -----------------------------------------
    Private TV_ID As String
    Private SCH_ID As String
    ''' <summary>
    ''' Both numbers start at 0 until assigned. 0 is within Integer range, so reading them early
    ''' gives 0 rather than an error.
    ''' </summary>
    Private PGnum, PGsub As Integer ' aktuální PG vstup a sub
    Private FI_InitDone As Boolean
    ''' <summary>
    ''' Private Const, so the limit of 100 is visible only inside this class.
    ''' </summary>
    Private Const Max_FIs As Integer = 100
    ' Barevný kód popisu
    Private Const COC0 As String = "Pův.název" : Private Const COC1 As String = "Název firmy" : Private Const COC2 As String = "Popis"
    Private CODG_OldCO As String
    Private CODG_DeleteCancel As Boolean
    ''' <summary>
    ''' Stays Nothing until a DataTable is assigned. Touching Rows or Columns before then throws
    ''' NullReferenceException.
    ''' </summary>
    Private IdentTab As DataTable
    Private TCTVfree As Boolean 'Flag ošetřující uvolnění TC_TV při výpočtech
    Private DeVkCO, DeVkPR As String 'Odchylka CO a PR při návratu na předcházející prvek
    Private DEF_Kat As String ' Všeobecná kategorie defs
    Private TrV_TV As String 'Aktuální TV
    Private TrV_FI As String
    Private TrV_CO, TrV_PR As String
    ''' <summary>
    ''' Integer page and subpage counterparts to NP_PGnum and NP_PGsub. Storing a Decimal control
    ''' value in them requires the conversion noted at the NumericUpDown fields.
    ''' </summary>
    Private TrV_PG, TrV_PS As Integer ' Aktuální PG strana subpage
    ''' <summary>
    ''' TrV_ID and dID are Long, so they can hold identifiers larger than Integer's maximum of
    ''' 2,147,483,647.
    ''' </summary>
    Private TrV_ID As Long
    Private dID As Long
    Private Time As Date 'vstupní datum
    ''' <summary>
    ''' An Object array stays Nothing until created with ReDim or an assignment. Its elements may
    ''' hold values of mixed types, which need a cast or late binding when read.
    ''' </summary>
    Private PLAN_Col() As Object ' Pole temp dat pro stanovení chyb v polích datumu a času
    ''' <summary>
    ''' TM_Empty and DW_Empty hold the same text. Comparing a value against either one cannot tell a
    ''' time placeholder from a weekday placeholder.
    ''' </summary>
    Private Const TM_Empty As String = "---"
    Private Const DW_Empty As String = "---"
    ''' <summary>
    ''' VB string literals have no escape sequences, so the backslash in this list is a literal
    ''' separator character like the others.
    ''' </summary>
    Private Const DT_Del As String = ".-/:;+=\|_*&()^%!@#$%" 'semantika oddělovače datumu a času
    Private PL_InitDone As Boolean
    '--------------------------------------------- GUI Proměné Plánovače
    Private P1f, P1t As Date 'Akt. rozsahy plánovače (verze, začátek vydávání a konec vydávání
    ''' <summary>
    ''' Short covers -32768 to 32767, which is ample for hour and minute values.
    ''' </summary>
    Private P2f, P2t As Short 'Časové rozsahy plánovače (h, m)
    ''' <summary>
    ''' Byte is unsigned (0 to 255). With VB's default overflow checking, computing P3d - 1 when P3d
    ''' is 0 and storing the result back throws OverflowException instead of wrapping to 255.
    ''' </summary>
    Private P3d As Byte ' d 0-6 kód aktuální pozice v týdenním plánovači
    Private P4s As String 'Heslo
    ''' <summary>
    ''' These arrays stay Nothing until assigned. Indexing them earlier throws
    ''' NullReferenceException.
    ''' </summary>
    Private DnyC() As String ' CZ dny v pořadí
    Private Dny() As String ' aktuální světové dny v pořadí
    Private CZOrig() As Char
    Private CZdest() As Char
    '---------------------------------------------------------------------------------------------------

    '------------------------------------- MODULE_PREVIEW ----------------------------------------------------
    Private TG As TTX2GIF 'TTX to GIF konvertor
    ''' <summary>
    ''' Image implements IDisposable, so code that replaces OBR0 or OBR1 is responsible for
    ''' disposing the image it drops.
    ''' </summary>
    Private OBR0 As Image, OBR1 As Image 'TTX Obrázky pro blikání
    ''' <summary>
    ''' The declaration makes both TTX_IF and TTX_IF0 Integer arrays. Each stays Nothing until
    ''' created, so reading Length before then throws NullReferenceException.
    ''' </summary>
    Private TTX_IF(), TTX_IF0() As Integer  'Tag přehrávač
    Private WhP As String
    Private Level As Integer
    Private Preview_State As Boolean
    ''' <summary>
    ''' Declared without WithEvents, so no Handles clause can bind to Tick's event. A handler must
    ''' be attached with AddHandler to the instance stored here.
    ''' </summary>
    Private Tick As Timer
    Private Preview_AllowSelection As Boolean 'TV mode selection
    '---------------------------------------------------------------------------------------------------------
    Private F_FIID As String   ' subjekt ID souboru, na který je zobrazeno definiční menu
    Private F_SCH As String   ' ID schématu, na něž je zobrazeno definiční menu
    ''' <summary>
    ''' F_PGn and F_PGs default to 0 until the menu state is filled in.
    ''' </summary>
    Private F_PGn As Integer
    Private F_PGs As Integer
    Private FI_DEF As Boolean
    Private PGtree As TreeView ' Pomocný kontejner stromů na PG selector
    Private WhF As String 'FI_ID kombinované s PG strana pod
    ''' <summary>
    ''' As a Byte, the counter can only take values 0 to 255. A step past 255 throws
    ''' OverflowException under default checking.
    ''' </summary>
    Private BlinkState As Byte ' Blikací automat
    Private PR_ChT_CHG As Boolean ' Flag vyloučení implicitního TextChanged
    '------------------------------------------------- Elementy řádkového kódu
    Public Const Max_PR As Integer = 18 'Maximální rozsah propojení
    ''' <summary>
    ''' A TreeNode can belong to only one TreeView at a time. Adding this same node to another tree
    ''' without first removing or cloning it throws ArgumentException.
    ''' </summary>
    Private PR_Node As System.Windows.Forms.TreeNode
    Private PR_flag2 As Boolean
    Private MaxLinks As Boolean
    ''' <summary>
    ''' Byte caps the cached count at 255, well above Max_PR (18). Incrementing past 255 throws
    ''' OverflowException rather than wrapping.
    ''' </summary>
    Private NumLinks As Byte ' Optimalizační cache
    ''' <summary>
    ''' A Boolean array that stays Nothing until created. Its elements start as False once it
    ''' exists.
    ''' </summary>
    Private PRchg() As Boolean
    '----------------------------------- Tvorba a přejmenování schémat (nová folder, file a copy soubory)
    Private PR_InitDone As Boolean  'Příznak, zda již proběhla opakovaná operace
    Private CL_Check As Boolean
    '---------------------------------------------------------------------------------------------------------------------
    Private DD_ As Boolean
    '-------------------------------------------------------------------------------------
    Private StdFont As Font
    ''' <summary>
    ''' An Integer defaulting to 0 until set.
    ''' </summary>
    Private DV_Predel As Integer
    '-------------------------------------------------------------------------------------
    Private DV_X, DV_Y As Integer 'Podkladové rozměry (Dvy)
    '-------------------------------------------------------------------------------------
    Private VK_CO As String
    Private VK_PR As String
    Private VK_Lev As Integer
    ''' <summary>
    ''' DVRo_W and DVRo_H start at 0, so any ratio using them as a divisor gives Infinity or throws
    ''' DivideByZeroException, depending on the division operator, until they are set.
    ''' </summary>
    Private DVRo_W, DVRo_H As Integer
    ''' <summary>
    ''' DVR_AllC and the four DVR_C flags all start False, so the editor data counts as not valid
    ''' until code sets them.
    ''' </summary>
    Private DVR_AllC As Boolean ' Validita všech údajů editoru
    Private DVR_CS, DVR_CN, DVR_CK, DVR_CI As Boolean
    '-------------------------------------------------------------------------------------------
    Private URVkRi_Lock As Boolean ' Přepínač zámku pro úpravu Uživatele
    ''' <summary>
    ''' False until the first initialization sets it. A second form instance starts with its own
    ''' False copy, because the field is per instance, not Shared.
    ''' </summary>
    Private URVkRi_InitDone As Boolean ' Inicializace proměných
    '-------------------------------------------------------------------------------------------
    Private PV_Predel As Integer
    '-------------------------------------------- Správce sloupců
    Private Columns As SortedList
    ''' <summary>
    ''' Each array element is a separate SortedList reference that stays Nothing until created.
    ''' Allocating the array alone creates no lists.
    ''' </summary>
    Private MAPs() As SortedList
    ''' <summary>
    ''' Defaults to Date.MinValue, so until assigned it compares lower than any real date, and a
    ''' "keep the larger" comparison replaces it with the first date it sees.
    ''' </summary>
    Private MaxD As Date ' nejvyšší datum zadané verze
    ''' <summary>
    ''' SortedList keeps keys ordered by comparison. Adding a duplicate key throws
    ''' ArgumentException, a Nothing key throws ArgumentNullException, and keys of mixed types that
    ''' cannot be compared throw InvalidOperationException.
    ''' </summary>
    Private Fields As SortedList 'Výstupní jména používaných FI
    Private Defs As SortedList 'Výstupní definice DG
    Private FI_GlobalMap As SortedList
    ''' <summary>
    ''' The four Integer dimensions start at 0 until assigned.
    ''' </summary>
    Private PV_X, PV_Y, PVMX, PVMY As Integer
    ''' <summary>
    ''' Boolean flags defaulting to False.
    ''' </summary>
    Private cbChange, cbResize As Boolean
    '------------------------------------- iX.VKeditor ----------------------------------------------------
    Private VKP_Start() As Byte, VKP_Len As Integer 'Starts, Lengths tagů Tx
    ''' <summary>
    ''' A Byte array that stays Nothing until created. Each element holds 0 to 255.
    ''' </summary>
    Private VKP_Proto() As Byte 'Prototyp
    Private VKP_W, VKP_H As Integer
    ''' <summary>
    ''' Both images implement IDisposable, so replacing them carries the same disposal ownership as
    ''' OBR0 and OBR1.
    ''' </summary>
    Private VKP_IMG0, VKP_IMG1 As Image 'Blikací Obrázky
    Private VKP_State As Boolean 'Automat
    ''' <summary>
    ''' VB allows identifiers that begin with an underscore when a letter or digit follows. Both
    ''' colour values start at 0 until assigned.
    ''' </summary>
    Private _VKP_FC, _VKP_BC As Integer 'Implicitní Barvy popředí a pozadí pro obrázek (pro všechny popisy)
    '---------------------------------------------------------------------------------------------------

#End Region

End Class
