' Shared enumerations for entity write modes, font settings, download status, browser host UI
' bits, icons, languages, folder kinds, layout, SQL column types, screen mode, security protocol,
' window buttons, text formats and backgrounds. Three of them carry the Flags attribute, and two
' declare an alias member that reuses an existing value.
Imports System.ComponentModel

Public Enum EntityWriteMode
    Online = 0
    Offline = 1
    Update = 2
    [Static] = 3
End Enum

Public Enum FontAttribute
    Familly = 0
    Size = 1
    Color = 2
    ''' <summary>
    ''' Face is an alias with the value 0. Converting FontAttribute.Face to a string can therefore
    ''' yield the name Familly.
    ''' </summary>
    Face = Familly
End Enum

Public Enum GrafikenDownloaderStatus
    FinishedSuccessfully = 0
    ExceptionOcurred = 1
    Running = 2
    Undefined = 3
End Enum

''' <summary>
''' Members are single bits meant to be combined with Or. The value 32768 is not assigned, so the
''' sequence jumps from 16384 to 65536.
''' </summary>
<Flags>
Public Enum HostUIFlags
    DIALOG = 1
    DISABLE_HELP_MENU = 2
    NO3DBORDER = 4
    SCROLL_NO = 8
    DISABLE_SCRIPT_INACTIVE = 16
    OPENNEWWIN = 32
    DISABLE_OFFSCREEN = 64
    FLAT_SCROLLBAR = 128
    DIV_BLOCKDEFAULT = 256
    ACTIVATE_CLIENTHIT_ONLY = 512
    OVERRIDEBEHAVIORFACTORY = 1024
    CODEPAGELINKEDFONTS = 2048
    URL_ENCODING_DISABLE_UTF8 = 4096
    URL_ENCODING_ENABLE_UTF8 = 8192
    ENABLE_FORMS_AUTOCOMPLETE = 16384
    ENABLE_INPLACE_NAVIGATION = 65536
    IME_ENABLE_RECONVERSION = 131072
    THEME = 262144
    NOTHEME = 524288
    NOPICS = 1048576
    NO3DOUTERBORDER = 2097152
    DISABLE_EDIT_NS_FIXUP = 4194304
    LOCAL_MACHINE_ACCESS_CHECK = 8388608
    DISABLE_UNTRUSTEDPROTOCOL = 16777216
    HOST_NAVIGATES = 33554432
    ENABLE_REDIRECT_NOTIFICATION = 67108864
    USE_WINDOWLESS_SELECTCONTROL = 134217728
    USE_WINDOWED_SELECTCONTROL = 268435456
    ENABLE_ACTIVEX_INACTIVATE_MODE = 536870912
    DPI_AWARE = 1073741824
End Enum

Public Enum IconTyp
    Firma = 0
    Mann = 1
    Frau = 2
    Altatec = 3
End Enum

''' <summary>
''' Members are two-letter language codes. de is 0, so an uninitialised LanguageCodes variable reads
''' as de.
''' </summary>
Public Enum LanguageCodes
    de = 0
    ro = 1
    en = 2
    id = 3
    lv = 4
    cs = 5
    et = 6
    lt = 7
    sv = 8
    tr = 9
    fi = 10
    ms = 11
    fr = 12
    it = 13
    mt = 14
    sk = 15
    hu = 16
    sl = 17
    nl = 18
    es = 19
    no = 20
    cy = 21
    ca = 22
    pl = 23
    da = 24
    hr = 25
    pt = 26
End Enum

''' <summary>
''' Root is 0, so an unset OrdnerType variable means Root.
''' </summary>
Public Enum OrdnerType
    Root = 0
    AllgemeineInformationen = 1
    Dokumente = 2
    Hauptordner = 3
    Normal = 4
End Enum

Public Enum Position
    Top = 0
    Left = 1
End Enum

Public Enum ResizeDirection
    Top = 0
    TopLeft = 1
    TopRight = 2
    Left = 3
    Right = 4
    Bottom = 5
    BottomLeft = 6
    BottomRight = 7
End Enum

''' <summary>
''' The number of each member is only its position. The short type code sits in the Description
''' attribute and has to be read through reflection, for example Bool gives "J".
''' </summary>
Public Enum SQLDataType
    <Description("L")>
    Number = 0
    <Description("T")>
    Text = 1
    <Description("J")>
    Bool = 2
    <Description("M")>
    Memo = 3
    <Description("D")>
    [Date] = 4
    <Description("DZ")>
    DateTime = 5
    <Description("Z")>
    Time = 6
    <Description("DO")>
    [Double] = 7
End Enum

Public Enum ScreenMode
    Window = 0
    Fullscreen = 1
End Enum

''' <summary>
''' 3072 is the numeric value .NET's System.Net.SecurityProtocolType uses for TLS 1.2. A cast of
''' this member therefore selects TLS 1.2 there.
''' </summary>
<Flags>
Public Enum SecurityProtocolType
    TLS12 = 3072
End Enum

''' <summary>
''' Combine buttons with Or. For example, Minimize Or Close is 5, and None (0) shows no buttons.
''' </summary>
<Flags>
Public Enum SystemButtons
    None = 0
    Minimize = 1
    MaximizeRestore = 2
    Close = 4
End Enum

Public Enum TextFormatTypes
    Text = 0
    NurZahl = 1
    Waehrung = 2
    Email = 3
    WWW = 4
    Datum = 5
    Zeit = 6
    ''' <summary>
    ''' Keine is an alias with the value 0, so it is equal to Text in every comparison.
    ''' </summary>
    Keine = Text
End Enum

Public Enum altatecBackground
    Weiss = 0
    Blau = 1
    Gelb = 2
    Grau = 3
End Enum
