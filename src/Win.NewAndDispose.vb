' Sets every field of the form to its starting state in the constructor, calls InitializeComponent
' only after that, and releases the designer component container when the form is disposed. Shared
' OP and PW start empty and are shared by all instances of the form.
Partial Public Class Win
    Inherits System.Windows.Forms.Form

    '================================================================================
    '== GENERAL
    '================================================================================
    Public Shared OP As String = "" : Public Shared PW As String = ""

    ''' <summary>
    ''' All fields are assigned before InitializeComponent, so any handler that runs while controls
    ''' are created sees these values rather than type defaults.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        FI_Changed = False
        TV_ID = ""
        SCH_ID = ""
        FI_InitDone = True
        CODG_OldCO = ""
        CODG_DeleteCancel = False
        FL_CODG_InitDone = False
        IdentTab = New DataTable
        TCTVfree = True
        DeVkCO = ""
        DeVkPR = ""
        DEF_Kat = ""
        TrV_TV = ""
        TrV_FI = ""
        TrV_CO = ""
        TrV_PR = ""
        TrV_PG = 0
        TrV_PS = 0
        TrV_ID = 0L
        Time = Nothing
        ' Each inner array describes one column: a name, a type, a third value (20 only for
        ' Schéma, otherwise Nothing), a MappingType, False, and a default value. ID is the only
        ' column with MappingType.Hidden.
        PLAN_Col = New Object() { _
            New Object() {"Platnost od", GetType(DateTime), Nothing, MappingType.Attribute, False, #1/1/2006#}, _
            New Object() {"Platnost do", GetType(DateTime), Nothing, MappingType.Element, False, #1/1/2100#}, _
            New Object() {"Schéma", GetType(String), 20, MappingType.Element, False, Nothing}, _
            New Object() {"Čas od", GetType(String), Nothing, MappingType.Attribute, False, 0}, _
            New Object() {"Čas do", GetType(String), Nothing, MappingType.Element, False, 1440}, _
            New Object() {"Po", GetType(CZbool), Nothing, MappingType.Attribute, False, CZbool.Ano}, _
            New Object() {"Út", GetType(CZbool), Nothing, MappingType.Attribute, False, CZbool.Ano}, _
            New Object() {"St", GetType(CZbool), Nothing, MappingType.Attribute, False, CZbool.Ano}, _
            New Object() {"Čt", GetType(CZbool), Nothing, MappingType.Attribute, False, CZbool.Ano}, _
            New Object() {"Pá", GetType(CZbool), Nothing, MappingType.Attribute, False, CZbool.Ano}, _
            New Object() {"So", GetType(CZbool), Nothing, MappingType.Attribute, False, CZbool.Ano}, _
            New Object() {"Ne", GetType(CZbool), Nothing, MappingType.Attribute, False, CZbool.Ano}, _
            New Object() {"ID", GetType(Long), Nothing, MappingType.Hidden, False, 0}}
        PL_InitDone = True
        ' CDate(Nothing) yields DateTime.MinValue, so both dates start at the earliest value
        ' rather than at an unset state.
        P1f = CDate(Nothing)
        P1t = CDate(Nothing)
        P2f = 0
        P2t = 0
        P4s = ""
        ' The DW_Empty entries at both ends let the value 1 mean Monday and 7 mean Sunday without
        ' shifting the index. Keep all nine entries.
        DnyC = New String() {DW_Empty, "1-Pondělí", "2-Úterý", "3-Středa", "4-Čtvrtek", "5-Pátek", "6-Sobota", "7-Neděle", DW_Empty}
        ' Same nine-entry layout as DnyC, with the names lacking the numeric prefix.
        Dny = New String() {DW_Empty, "Pondělí", "Úterý", "Středa", "Čtvrtek", "Pátek", "Sobota", "Neděle", DW_Empty}
        ' CZOrig and CZdest are paired by index and must keep equal length and order; for example,
        ' index 9 holds ř in CZOrig and r in CZdest.
        CZOrig = CType("áčďéěíľňóřšťúůýžÁČĎÉĚÍĽŇÓŘŠŤÚŮÝŽ", Char())
        CZdest = CType("acdeeilnorstuuyzACDEEILNORSTUUYZ", Char())
        TG = New TTX2GIF("Lucida Console", FontStyle.Bold, 17, 12, 18, -2, 2)
        ' New Integer(999) {} gives 1000 elements, indices 0 to 999, because VB takes the upper
        ' bound, not the count.
        TTX_IF = New Integer(999) {}
        TTX_IF0 = New Integer(999) {}
        Preview_State = True
        Preview_AllowSelection = False
        F_FIID = ""
        F_SCH = ""
        F_PGn = -1
        F_PGs = -1
        FI_DEF = False
        BlinkState = 0
        PR_ChT_CHG = False
        PR_Node = Nothing
        PR_flag2 = True
        MaxLinks = False
        ' The array holds Max_PR + 1 flags, so Max_PR itself is a valid index.
        PRchg = New Boolean(Max_PR) {}
        PR_InitDone = False
        CL_Check = True
        DD_ = False
        StdFont = New Font("Tahoma", 10.0F, FontStyle.Bold, GraphicsUnit.Pixel)
        DV_X = -1
        DV_Y = -1
        VK_CO = ""
        VK_PR = ""
        VK_Lev = 0
        DVRo_W = -1
        DVRo_H = -1
        DVR_AllC = False
        DVR_CS = False
        DVR_CN = False
        DVR_CK = False
        DVR_CI = False
        URVkRi_Lock = False
        URVkRi_InitDone = False
        Columns = New SortedList
        ' This creates an empty array of SortedList with zero elements, not a SortedList instance.
        MAPs = New SortedList(-1) {}
        Fields = New SortedList
        Defs = New SortedList
        FI_GlobalMap = New SortedList
        PV_X = -1
        PV_Y = -1
        PVMX = -1
        PVMY = -1
        ' Flat list read in groups of three: a label followed by two integers. The ten groups take
        ' 30 elements; for example, index 3 starts "Upoutávka" with 37 and 2.
        PredefSizes = New Object() { _
            "Celá stránka / Billboard", 40, 23, _
            "Upoutávka", 37, 2, _
            "Upoutávka (4ř)", 40, 4, _
            "100 - Modrý panel", 40, 5, _
            "100 - Žlutý panel", 22, 6, _
            "100 - Červený panel", 26, 5, _
            "100 - Bílý panel", 40, 6, _
            "101 - Horní panel", 23, 5, _
            "101 - Panel vlevo", 19, 10, _
            "101 - Panel vpravo", 21, 12}
        cbChange = False
        cbResize = False
        ' Upper bound 2 gives three bytes.
        VKP_Start = New Byte(2) {}
        VKP_Len = 0
        VKP_W = 0
        VKP_H = 0
        VKP_State = True
        _VKP_FC = 7
        _VKP_BC = 0
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Owned components are released only when disposing is True. The base call runs in both cases
    ''' so the form's own resources are freed.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
