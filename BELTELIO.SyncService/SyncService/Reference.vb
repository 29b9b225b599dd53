' Defines the records and callback arguments that a SOAP web-service client sends and receives for
' plan synchronisation. The records are a per-plan settings record, per-format layout settings,
' file masks, a client status report and a single-job request. Each record class keeps plain
' private fields behind read/write properties. The XML serializer turns those public properties
' into elements and writes enum fields by member name, so names, not integers, cross the wire. A
' plan record holds its file masks as an array and points to nine separate format-settings
' objects, which are written as nested elements. Each completion class takes the raw result array
' from the asynchronous call and, through its Result property, rethrows any stored failure before
' casting the first element to the call's return type.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace SyncService
    
    ''' <summary>
    ''' Holds one plan's whole configuration and status as a flat record that the XML serializer
    ''' reads and writes through its public properties. Each property becomes a child element named
    ''' after it, normally in declaration order, so renaming or reordering members changes the XML
    ''' the service sees. The serializer creates instances through the parameterless constructor the
    ''' language supplies, because none is declared here. Everything in the record is a plain value
    ''' except the file-mask array and the nine format-settings references.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class clsVertretungsplan
        
        ''' <summary>
        ''' Uses the same enumExportTyp as exportTypField, so these two fields can be compared
        ''' directly by value. Only a comparison against the enumQuelle field needs the name-based
        ''' check.
        ''' </summary>
        Private htmlFormatTypField As enumExportTyp
        
        Private htmlUploadField As Boolean
        
        ''' <summary>
        ''' This and the other scale-mode fields are bare Integers with no enum behind them and no
        ''' range check. Any number the service sends is kept as it is, and an element missing from
        ''' the XML leaves 0.
        ''' </summary>
        Private htmlScaleModeField As Integer
        
        ''' <summary>
        ''' Every upload flag starts as False in a new record or when its element is absent. Nothing
        ''' in this class ties a flag to its matching interval, scale or settings field, so a True
        ''' flag with a Nothing settings object is a state consumers can meet.
        ''' </summary>
        Private pdfUploadField As Boolean
        
        Private wordUploadField As Boolean
        
        Private excelUploadField As Boolean
        
        Private flashUploadField As Boolean
        
        Private videoUploadField As Boolean
        
        Private urlUploadField As Boolean
        
        Private powerpointUploadField As Boolean
        
        Private newstickerUploadField As Boolean
        
        Private imageUploadField As Boolean
        
        ''' <summary>
        ''' Change intervals are plain Integers whose unit this class does not fix. Nothing here
        ''' rejects 0 or a negative value, so code that waits on one or divides by it has to check
        ''' it first.
        ''' </summary>
        Private imageWechselintervallField As Integer
        
        Private powerpointFolienWechselIntervallField As Integer
        
        Private excelSeitenwechselIntervallField As Integer
        
        Private excelScaleModeField As Integer
        
        ''' <summary>
        ''' The per-format reflow flags sit beside the shared PageViewMode field, and this class
        ''' does nothing to keep them consistent with it or with each other.
        ''' </summary>
        Private excelReflowField As Boolean
        
        Private wordSeitenwechselIntervallField As Integer
        
        Private wordScaleModeField As Integer
        
        Private wordReflowField As Boolean
        
        Private pdfSeitenwechselIntervallField As Integer
        
        Private pdfScaleModeField As Integer
        
        Private pdfReflowField As Boolean
        
        Private htmlSeitenwechselIntervallField As Integer
        
        ''' <summary>
        ''' Only the HTML and PDF formats have a transparent-background flag in this record. Both
        ''' default to False.
        ''' </summary>
        Private htmlHintergrundTransparentField As Boolean
        
        Private pdfHintergrundTransparentField As Boolean
        
        ''' <summary>
        ''' Carried as ordinary string content, so the serializer escapes any XML markup inside it
        ''' and the receiver gets it back as text, not as child nodes. When the value is Nothing the
        ''' element is left out and comes back as Nothing.
        ''' </summary>
        Private xmlDataField As String
        
        Private imageScaleModeField As Integer
        
        ''' <summary>
        ''' Defaults to False, which is also what a reader gets when the service omits the element.
        ''' </summary>
        Private onlyNewFilesField As Boolean
        
        Private navigationField As Boolean
        
        ''' <summary>
        ''' A theme name kept as free text. An empty string is written as an empty element and reads
        ''' back as empty, while Nothing is omitted and reads back as Nothing.
        ''' </summary>
        Private navigationThemeField As String
        
        ''' <summary>
        ''' enumQuelle has its own BELTELIOPrinter member, which is 3 there while the one in
        ''' enumExportTyp is 9. Comparing Quelle with ExportTyp through integers therefore never
        ''' matches; compare names.
        ''' </summary>
        Private quelleField As enumQuelle
        
        ''' <summary>
        ''' The serializer writes the member name, for example EXCEL rather than its position 11.
        ''' Inserting a member therefore shifts only local integers, but renaming or removing one
        ''' makes reading XML that still uses the old name fail. An unset field holds the first
        ''' member, value 0.
        ''' </summary>
        Private exportTypField As enumExportTyp
        
        ''' <summary>
        ''' An unset Date stays at Date.MinValue and is still written, because the serializer emits
        ''' value-type fields unconditionally here. A reader can tell a never-set date only by that
        ''' minimum value.
        ''' </summary>
        Private datumNeusteDateiField As Date
        
        Private datumLetztesUpdateField As Date
        
        ''' <summary>
        ''' A plain count with no link to FileMasks or any file list in this record. It holds
        ''' whatever value was last assigned.
        ''' </summary>
        Private anzahlDateienField As Integer
        
        ''' <summary>
        ''' Defaults to undefiniert, the value-0 member. enumVertretungsplantyp also has a LAN
        ''' member with value 1, while enumExportTyp.LAN is 2. A LAN plan type and a LAN export type
        ''' therefore match only by name, just like the printer case noted for quelleField.
        ''' </summary>
        Private typField As enumVertretungsplantyp
        
        ''' <summary>
        ''' Like the other string fields, a Nothing name is left out of the XML and an empty name is
        ''' sent as an empty element. Nothing here enforces uniqueness or a maximum length.
        ''' </summary>
        Private nameField As String
        
        ''' <summary>
        ''' Guid fields default to Guid.Empty and are written even when never assigned. An ID that
        ''' was forgotten therefore reaches the service as the empty Guid instead of being missing.
        ''' </summary>
        Private vertretungsplanIDField As System.Guid
        
        ''' <summary>
        ''' Plan, tenant, user and licence-module IDs are independent Guids. The record does not
        ''' check that they belong together.
        ''' </summary>
        Private mandantIDField As System.Guid
        
        Private benutzerIdField As System.Guid
        
        ''' <summary>
        ''' Source and target directories are stored as raw strings, with no path normalisation,
        ''' existence check or trailing-separator handling.
        ''' </summary>
        Private quellverzeichnisField As String
        
        Private zielverzeichnisField As String
        
        Private lizenzModulIDField As System.Guid
        
        ''' <summary>
        ''' Defaults to undefiniert, value 0, the same default as typField's enum. An unset record
        ''' therefore has an update type distinct from both AUTO and MANUELL.
        ''' </summary>
        Private updateTypField As enumUpdateTyp
        
        ''' <summary>
        ''' A bare Integer next to updateTypField. The record does not require it to be positive or
        ''' relate it to the update type.
        ''' </summary>
        Private updateIntervallField As Integer
        
        Private seitenwechselIntervallField As Integer
        
        ''' <summary>
        ''' The HTML scroll settings are four separate fields: an on/off flag, a speed-override
        ''' flag, a speed and a direction. This class leaves the decision of which combination
        ''' applies to its consumers.
        ''' </summary>
        Private hTMLScrollField As Boolean
        
        Private hTMLNeueGeschwindigkeitField As Boolean
        
        ''' <summary>
        ''' A speed with no unit or bounds fixed here; 0 is both the default and a value the
        ''' serializer sends.
        ''' </summary>
        Private hTMLScrollGeschwindigkeitField As Integer
        
        ''' <summary>
        ''' enumScrollingtyp has two members, and an unset field holds nachuntenundoben, the value-0
        ''' member, because it comes first.
        ''' </summary>
        Private hTMLScrollRichtungField As enumScrollingtyp
        
        ''' <summary>
        ''' Only a flag carried with the record. Nothing in this class encrypts or decrypts anything
        ''' based on it.
        ''' </summary>
        Private verschluesseltField As Boolean
        
        ''' <summary>
        ''' An unset field holds Originalgroesse, the first member of enumPageViewMode. Umfliessen
        ''' is the only other value.
        ''' </summary>
        Private pageViewModeField As enumPageViewMode
        
        Private zeilenAnzahlField As Integer
        
        ''' <summary>
        ''' Font size and row count are bare Integers, so 0 is both their default and a value the
        ''' service can send.
        ''' </summary>
        Private schriftgroesseField As Integer
        
        Private schriftartField As String
        
        Private unterordnerDurchsuchenField As Boolean
        
        ''' <summary>
        ''' A third date field beside datumNeusteDatei and datumLetztesUpdate. Nothing here keeps
        ''' the three in any order relative to each other.
        ''' </summary>
        Private updDatField As Date
        
        ''' <summary>
        ''' A single mask string kept alongside the FileMasks array. No code here derives one from
        ''' the other or keeps them in step.
        ''' </summary>
        Private fileMaskField As String
        
        ''' <summary>
        ''' The serializer writes this array as a FileMasks element with one clsFileMask child per
        ''' entry. A Nothing array is omitted, and an absent element reads back as Nothing rather
        ''' than an empty array, so loops over it need a Nothing check.
        ''' </summary>
        Private fileMasksField() As clsFileMask
        
        Private videoScaleModeField As Integer
        
        Private videoPlayFullContentField As Boolean
        
        Private powerpointScaleModeField As Integer
        
        ''' <summary>
        ''' The three Asc fields are plain Integers with no enum or bounds. AscAusgabeformat in
        ''' particular keeps any number it is given.
        ''' </summary>
        Private ascAnzahlTageField As Integer
        
        Private ascStarttagField As Integer
        
        Private ascAusgabeformatField As Integer
        
        ''' <summary>
        ''' The nine settings fields are references that start as Nothing. The serializer omits a
        ''' Nothing reference, and reading XML without that element leaves it Nothing, so callers
        ''' must check before reading HAlign or ScaleMode. If one instance is assigned to several
        ''' fields, it is written once per field and read back as separate objects.
        ''' </summary>
        Private settingsVideoField As clsSyncSpotFormatSettings
        
        Private settingsFlashField As clsSyncSpotFormatSettings
        
        Private settingsExcelField As clsSyncSpotFormatSettings
        
        Private settingsWordField As clsSyncSpotFormatSettings
        
        Private settingsPowerpointField As clsSyncSpotFormatSettings
        
        Private settingsPdfField As clsSyncSpotFormatSettings
        
        Private settingsHtmlField As clsSyncSpotFormatSettings
        
        Private settingsBilderField As clsSyncSpotFormatSettings
        
        Private settingsUrlField As clsSyncSpotFormatSettings
        
        '''<remarks/>
        Public Property HtmlFormatTyp() As enumExportTyp
            Get
                Return Me.htmlFormatTypField
            End Get
            Set
                Me.htmlFormatTypField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property HtmlUpload() As Boolean
            Get
                Return Me.htmlUploadField
            End Get
            Set
                Me.htmlUploadField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property HtmlScaleMode() As Integer
            Get
                Return Me.htmlScaleModeField
            End Get
            Set
                Me.htmlScaleModeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PdfUpload() As Boolean
            Get
                Return Me.pdfUploadField
            End Get
            Set
                Me.pdfUploadField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property WordUpload() As Boolean
            Get
                Return Me.wordUploadField
            End Get
            Set
                Me.wordUploadField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ExcelUpload() As Boolean
            Get
                Return Me.excelUploadField
            End Get
            Set
                Me.excelUploadField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FlashUpload() As Boolean
            Get
                Return Me.flashUploadField
            End Get
            Set
                Me.flashUploadField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property VideoUpload() As Boolean
            Get
                Return Me.videoUploadField
            End Get
            Set
                Me.videoUploadField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UrlUpload() As Boolean
            Get
                Return Me.urlUploadField
            End Get
            Set
                Me.urlUploadField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PowerpointUpload() As Boolean
            Get
                Return Me.powerpointUploadField
            End Get
            Set
                Me.powerpointUploadField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property NewstickerUpload() As Boolean
            Get
                Return Me.newstickerUploadField
            End Get
            Set
                Me.newstickerUploadField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ImageUpload() As Boolean
            Get
                Return Me.imageUploadField
            End Get
            Set
                Me.imageUploadField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ImageWechselintervall() As Integer
            Get
                Return Me.imageWechselintervallField
            End Get
            Set
                Me.imageWechselintervallField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PowerpointFolienWechselIntervall() As Integer
            Get
                Return Me.powerpointFolienWechselIntervallField
            End Get
            Set
                Me.powerpointFolienWechselIntervallField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ExcelSeitenwechselIntervall() As Integer
            Get
                Return Me.excelSeitenwechselIntervallField
            End Get
            Set
                Me.excelSeitenwechselIntervallField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ExcelScaleMode() As Integer
            Get
                Return Me.excelScaleModeField
            End Get
            Set
                Me.excelScaleModeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ExcelReflow() As Boolean
            Get
                Return Me.excelReflowField
            End Get
            Set
                Me.excelReflowField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property WordSeitenwechselIntervall() As Integer
            Get
                Return Me.wordSeitenwechselIntervallField
            End Get
            Set
                Me.wordSeitenwechselIntervallField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property WordScaleMode() As Integer
            Get
                Return Me.wordScaleModeField
            End Get
            Set
                Me.wordScaleModeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property WordReflow() As Boolean
            Get
                Return Me.wordReflowField
            End Get
            Set
                Me.wordReflowField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PdfSeitenwechselIntervall() As Integer
            Get
                Return Me.pdfSeitenwechselIntervallField
            End Get
            Set
                Me.pdfSeitenwechselIntervallField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PdfScaleMode() As Integer
            Get
                Return Me.pdfScaleModeField
            End Get
            Set
                Me.pdfScaleModeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PdfReflow() As Boolean
            Get
                Return Me.pdfReflowField
            End Get
            Set
                Me.pdfReflowField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property HtmlSeitenwechselIntervall() As Integer
            Get
                Return Me.htmlSeitenwechselIntervallField
            End Get
            Set
                Me.htmlSeitenwechselIntervallField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property HtmlHintergrundTransparent() As Boolean
            Get
                Return Me.htmlHintergrundTransparentField
            End Get
            Set
                Me.htmlHintergrundTransparentField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PdfHintergrundTransparent() As Boolean
            Get
                Return Me.pdfHintergrundTransparentField
            End Get
            Set
                Me.pdfHintergrundTransparentField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property XmlData() As String
            Get
                Return Me.xmlDataField
            End Get
            Set
                Me.xmlDataField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ImageScaleMode() As Integer
            Get
                Return Me.imageScaleModeField
            End Get
            Set
                Me.imageScaleModeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property OnlyNewFiles() As Boolean
            Get
                Return Me.onlyNewFilesField
            End Get
            Set
                Me.onlyNewFilesField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Navigation() As Boolean
            Get
                Return Me.navigationField
            End Get
            Set
                Me.navigationField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property NavigationTheme() As String
            Get
                Return Me.navigationThemeField
            End Get
            Set
                Me.navigationThemeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Quelle() As enumQuelle
            Get
                Return Me.quelleField
            End Get
            Set
                Me.quelleField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ExportTyp() As enumExportTyp
            Get
                Return Me.exportTypField
            End Get
            Set
                Me.exportTypField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DatumNeusteDatei() As Date
            Get
                Return Me.datumNeusteDateiField
            End Get
            Set
                Me.datumNeusteDateiField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DatumLetztesUpdate() As Date
            Get
                Return Me.datumLetztesUpdateField
            End Get
            Set
                Me.datumLetztesUpdateField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property AnzahlDateien() As Integer
            Get
                Return Me.anzahlDateienField
            End Get
            Set
                Me.anzahlDateienField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Typ() As enumVertretungsplantyp
            Get
                Return Me.typField
            End Get
            Set
                Me.typField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property VertretungsplanID() As System.Guid
            Get
                Return Me.vertretungsplanIDField
            End Get
            Set
                Me.vertretungsplanIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MandantID() As System.Guid
            Get
                Return Me.mandantIDField
            End Get
            Set
                Me.mandantIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property BenutzerId() As System.Guid
            Get
                Return Me.benutzerIdField
            End Get
            Set
                Me.benutzerIdField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Quellverzeichnis() As String
            Get
                Return Me.quellverzeichnisField
            End Get
            Set
                Me.quellverzeichnisField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Zielverzeichnis() As String
            Get
                Return Me.zielverzeichnisField
            End Get
            Set
                Me.zielverzeichnisField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property LizenzModulID() As System.Guid
            Get
                Return Me.lizenzModulIDField
            End Get
            Set
                Me.lizenzModulIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UpdateTyp() As enumUpdateTyp
            Get
                Return Me.updateTypField
            End Get
            Set
                Me.updateTypField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UpdateIntervall() As Integer
            Get
                Return Me.updateIntervallField
            End Get
            Set
                Me.updateIntervallField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SeitenwechselIntervall() As Integer
            Get
                Return Me.seitenwechselIntervallField
            End Get
            Set
                Me.seitenwechselIntervallField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property HTMLScroll() As Boolean
            Get
                Return Me.hTMLScrollField
            End Get
            Set
                Me.hTMLScrollField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property HTMLNeueGeschwindigkeit() As Boolean
            Get
                Return Me.hTMLNeueGeschwindigkeitField
            End Get
            Set
                Me.hTMLNeueGeschwindigkeitField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property HTMLScrollGeschwindigkeit() As Integer
            Get
                Return Me.hTMLScrollGeschwindigkeitField
            End Get
            Set
                Me.hTMLScrollGeschwindigkeitField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property HTMLScrollRichtung() As enumScrollingtyp
            Get
                Return Me.hTMLScrollRichtungField
            End Get
            Set
                Me.hTMLScrollRichtungField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Verschluesselt() As Boolean
            Get
                Return Me.verschluesseltField
            End Get
            Set
                Me.verschluesseltField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PageViewMode() As enumPageViewMode
            Get
                Return Me.pageViewModeField
            End Get
            Set
                Me.pageViewModeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ZeilenAnzahl() As Integer
            Get
                Return Me.zeilenAnzahlField
            End Get
            Set
                Me.zeilenAnzahlField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Schriftgroesse() As Integer
            Get
                Return Me.schriftgroesseField
            End Get
            Set
                Me.schriftgroesseField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Schriftart() As String
            Get
                Return Me.schriftartField
            End Get
            Set
                Me.schriftartField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UnterordnerDurchsuchen() As Boolean
            Get
                Return Me.unterordnerDurchsuchenField
            End Get
            Set
                Me.unterordnerDurchsuchenField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UpdDat() As Date
            Get
                Return Me.updDatField
            End Get
            Set
                Me.updDatField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FileMask() As String
            Get
                Return Me.fileMaskField
            End Get
            Set
                Me.fileMaskField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FileMasks() As clsFileMask()
            Get
                ' Returns the stored array itself, not a copy. Replacing an element through the
                ' returned array changes this record's masks directly.
                Return Me.fileMasksField
            End Get
            Set
                ' Stores the caller's array reference as it is, so later changes the caller makes
                ' to that array show up in this record.
                Me.fileMasksField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property VideoScaleMode() As Integer
            Get
                Return Me.videoScaleModeField
            End Get
            Set
                Me.videoScaleModeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property VideoPlayFullContent() As Boolean
            Get
                Return Me.videoPlayFullContentField
            End Get
            Set
                Me.videoPlayFullContentField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PowerpointScaleMode() As Integer
            Get
                Return Me.powerpointScaleModeField
            End Get
            Set
                Me.powerpointScaleModeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property AscAnzahlTage() As Integer
            Get
                Return Me.ascAnzahlTageField
            End Get
            Set
                Me.ascAnzahlTageField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property AscStarttag() As Integer
            Get
                Return Me.ascStarttagField
            End Get
            Set
                Me.ascStarttagField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property AscAusgabeformat() As Integer
            Get
                Return Me.ascAusgabeformatField
            End Get
            Set
                Me.ascAusgabeformatField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SettingsVideo() As clsSyncSpotFormatSettings
            Get
                ' Returns the stored settings object itself, so setting a property on the result
                ' changes this plan's video settings. It is Nothing when no video settings were
                ' assigned or received.
                Return Me.settingsVideoField
            End Get
            Set
                ' Keeps the reference without copying. Assigning one settings object to
                ' SettingsVideo and SettingsFlash makes a change through either property visible
                ' in both, until the record is serialized and read back.
                Me.settingsVideoField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SettingsFlash() As clsSyncSpotFormatSettings
            Get
                Return Me.settingsFlashField
            End Get
            Set
                Me.settingsFlashField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SettingsExcel() As clsSyncSpotFormatSettings
            Get
                Return Me.settingsExcelField
            End Get
            Set
                Me.settingsExcelField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SettingsWord() As clsSyncSpotFormatSettings
            Get
                Return Me.settingsWordField
            End Get
            Set
                Me.settingsWordField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SettingsPowerpoint() As clsSyncSpotFormatSettings
            Get
                Return Me.settingsPowerpointField
            End Get
            Set
                Me.settingsPowerpointField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SettingsPdf() As clsSyncSpotFormatSettings
            Get
                Return Me.settingsPdfField
            End Get
            Set
                Me.settingsPdfField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SettingsHtml() As clsSyncSpotFormatSettings
            Get
                Return Me.settingsHtmlField
            End Get
            Set
                Me.settingsHtmlField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SettingsBilder() As clsSyncSpotFormatSettings
            Get
                Return Me.settingsBilderField
            End Get
            Set
                Me.settingsBilderField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SettingsUrl() As clsSyncSpotFormatSettings
            Get
                ' Like the other eight settings getters, this exposes the stored instance, which
                ' may be Nothing.
                Return Me.settingsUrlField
            End Get
            Set
                Me.settingsUrlField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Enum HorizontalAlignment
        
        '''<remarks/>
        Left
        
        '''<remarks/>
        Center
        
        '''<remarks/>
        Right
        
        '''<remarks/>
        Stretch
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class clsSyncSpotFormatSettings
        
        ''' <summary>
        ''' Holds layout settings for one content format, with separate alignment and scale modes
        ''' for normal and fullscreen display. An unset HAlign is Left, the value-0 member of
        ''' HorizontalAlignment.
        ''' </summary>
        Private hAlignField As HorizontalAlignment
        
        ''' <summary>
        ''' VerticalAlignment lines up numerically with HorizontalAlignment: Top and Left are 0,
        ''' Center is 1 in both, Bottom and Right are 2, and Stretch is 3. An integer cast between
        ''' them maps Left to Top and Right to Bottom, but only the member names are written to the
        ''' XML.
        ''' </summary>
        Private vAlignField As VerticalAlignment
        
        ''' <summary>
        ''' The fullscreen alignments are kept apart from HAlign and VAlign. Nothing copies the
        ''' normal values into them, so an unset fullscreen pair stays Left and Top.
        ''' </summary>
        Private hAlignFullscreenField As HorizontalAlignment
        
        Private vAlignFullscreenField As VerticalAlignment
        
        ''' <summary>
        ''' Defaults to False. It is a stored flag only; no resizing happens in this class.
        ''' </summary>
        Private resizeAfterTouchField As Boolean
        
        ''' <summary>
        ''' Both scale modes are bare Integers like the per-format scale fields of
        ''' clsVertretungsplan. They default to 0, and this class does not compare them with those
        ''' fields.
        ''' </summary>
        Private scaleModeFullscreenField As Integer
        
        Private scaleModeField As Integer
        
        '''<remarks/>
        Public Property HAlign() As HorizontalAlignment
            Get
                Return Me.hAlignField
            End Get
            Set
                Me.hAlignField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property VAlign() As VerticalAlignment
            Get
                Return Me.vAlignField
            End Get
            Set
                Me.vAlignField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property HAlignFullscreen() As HorizontalAlignment
            Get
                Return Me.hAlignFullscreenField
            End Get
            Set
                Me.hAlignFullscreenField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property VAlignFullscreen() As VerticalAlignment
            Get
                Return Me.vAlignFullscreenField
            End Get
            Set
                Me.vAlignFullscreenField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ResizeAfterTouch() As Boolean
            Get
                Return Me.resizeAfterTouchField
            End Get
            Set
                Me.resizeAfterTouchField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ScaleModeFullscreen() As Integer
            Get
                Return Me.scaleModeFullscreenField
            End Get
            Set
                Me.scaleModeFullscreenField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ScaleMode() As Integer
            Get
                Return Me.scaleModeField
            End Get
            Set
                Me.scaleModeField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Enum VerticalAlignment
        
        '''<remarks/>
        Top
        
        '''<remarks/>
        Center
        
        '''<remarks/>
        Bottom
        
        '''<remarks/>
        Stretch
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class clsFileMask
        
        ''' <summary>
        ''' Pairs an extension with a mask string. Both are stored exactly as given, with no case
        ''' folding, leading-dot handling or wildcard check, and either may be Nothing after reading
        ''' XML that lacks the element.
        ''' </summary>
        Private extensionField As String
        
        Private fileMaskField As String
        
        '''<remarks/>
        Public Property Extension() As String
            Get
                Return Me.extensionField
            End Get
            Set
                Me.extensionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FileMask() As String
            Get
                Return Me.fileMaskField
            End Get
            Set
                Me.fileMaskField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Enum enumExportTyp
        
        '''<remarks/>
        GPUNTISHTML
        
        '''<remarks/>
        PDF
        
        '''<remarks/>
        LAN
        
        '''<remarks/>
        DAVINCIHTML
        
        '''<remarks/>
        WINPLANHTML
        
        '''<remarks/>
        VPLANHTML
        
        '''<remarks/>
        OTHERHTML
        
        '''<remarks/>
        GPUNTISSTAT
        
        '''<remarks/>
        Willi
        
        '''<remarks/>
        BELTELIOPrinter
        
        '''<remarks/>
        HTMLRaumplanImport
        
        '''<remarks/>
        EXCEL
        
        '''<remarks/>
        WORD
        
        '''<remarks/>
        XMLOutlookTermine
        
        '''<remarks/>
        InfopointModul
        
        '''<remarks/>
        Cunst2010
        
        '''<remarks/>
        VPM
        
        '''<remarks/>
        TurboVertretung
        
        '''<remarks/>
        TimeSubstitute
        
        '''<remarks/>
        AscTimetables
        
        '''<remarks/>
        DAVINCIHTMLTOUCH
        
        '''<remarks/>
        BeltelioPlan
        
        '''<remarks/>
        Xls
        
        '''<remarks/>
        Individual
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Enum enumPageViewMode
        
        '''<remarks/>
        Originalgroesse
        
        '''<remarks/>
        Umfliessen
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Enum enumQuelle
        
        '''<remarks/>
        BELTELIOService
        
        '''<remarks/>
        Koppelung
        
        '''<remarks/>
        Direkt
        
        '''<remarks/>
        BELTELIOPrinter
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Enum enumScrollingtyp
        
        '''<remarks/>
        nachuntenundoben
        
        '''<remarks/>
        nachunten
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Enum enumUpdateTyp
        
        '''<remarks/>
        undefiniert
        
        '''<remarks/>
        AUTO
        
        '''<remarks/>
        MANUELL
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Enum enumVertretungsplantyp
        
        '''<remarks/>
        undefiniert
        
        '''<remarks/>
        LAN
        
        '''<remarks/>
        MASTER
        
        '''<remarks/>
        SLAVE
        
        '''<remarks/>
        Homepage
    End Enum
    
    ''' <summary>
    ''' Carries one client's status report to the service: application identity and credentials,
    ''' resource figures, network identity, operating system and screen size. Each piece of data is
    ''' one property that the serializer writes as an element of the same name in the service
    ''' namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class WebServiceUpdateObject
        
        Private appVersionField As String
        
        Private appNameField As String
        
        ''' <summary>
        ''' Kept and serialized as element text like every other string field in this class. It is
        ''' Nothing, and so omitted, until assigned.
        ''' </summary>
        Private appPasswordField As String
        
        Private appLicenseField As String
        
        ''' <summary>
        ''' CPU usage and memory are Strings, so their units and number format are whatever the
        ''' sender puts in. A receiver has to parse them before it can compare or add them.
        ''' </summary>
        Private appCpuUsageField As String
        
        Private appMemoryField As String
        
        ''' <summary>
        ''' Defaults to Date.MinValue and is written even when unset, like the Date fields of
        ''' clsVertretungsplan.
        ''' </summary>
        Private appDateField As Date
        
        ''' <summary>
        ''' The record holds one MAC address, one host name and one IP address as free text, so a
        ''' machine with several adapters reports only the one the caller picked.
        ''' </summary>
        Private comMacAddressField As String
        
        Private comLocalHostnameField As String
        
        Private comLocalIpAddressField As String
        
        ''' <summary>
        ''' The operating-system fields are three independent strings. This class does not parse or
        ''' validate them.
        ''' </summary>
        Private osFullNameField As String
        
        Private osPlatformField As String
        
        Private osVersionField As String
        
        ''' <summary>
        ''' Width and height default to 0, which is what a report built without reading the screen
        ''' sends.
        ''' </summary>
        Private sysResolutionWidthField As Integer
        
        Private sysResolutionHeightField As Integer
        
        '''<remarks/>
        Public Property AppVersion() As String
            Get
                Return Me.appVersionField
            End Get
            Set
                Me.appVersionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property AppName() As String
            Get
                Return Me.appNameField
            End Get
            Set
                Me.appNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property AppPassword() As String
            Get
                Return Me.appPasswordField
            End Get
            Set
                Me.appPasswordField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property AppLicense() As String
            Get
                Return Me.appLicenseField
            End Get
            Set
                Me.appLicenseField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property AppCpuUsage() As String
            Get
                Return Me.appCpuUsageField
            End Get
            Set
                Me.appCpuUsageField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property AppMemory() As String
            Get
                Return Me.appMemoryField
            End Get
            Set
                Me.appMemoryField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property AppDate() As Date
            Get
                Return Me.appDateField
            End Get
            Set
                Me.appDateField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ComMacAddress() As String
            Get
                Return Me.comMacAddressField
            End Get
            Set
                Me.comMacAddressField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ComLocalHostname() As String
            Get
                Return Me.comLocalHostnameField
            End Get
            Set
                Me.comLocalHostnameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ComLocalIpAddress() As String
            Get
                Return Me.comLocalIpAddressField
            End Get
            Set
                Me.comLocalIpAddressField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property OsFullName() As String
            Get
                Return Me.osFullNameField
            End Get
            Set
                Me.osFullNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property OsPlatform() As String
            Get
                Return Me.osPlatformField
            End Get
            Set
                Me.osPlatformField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property OsVersion() As String
            Get
                Return Me.osVersionField
            End Get
            Set
                Me.osVersionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SysResolutionWidth() As Integer
            Get
                Return Me.sysResolutionWidthField
            End Get
            Set
                Me.sysResolutionWidthField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SysResolutionHeight() As Integer
            Get
                Return Me.sysResolutionHeightField
            End Get
            Set
                Me.sysResolutionHeightField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' A request for one sync job. It inherits everything GetSyncJobsRequest carries and adds only
    ''' JobId. The serializer writes the inherited members before JobId, so the job ID comes last in
    ''' the element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class GetSyncJobRequest
        Inherits GetSyncJobsRequest
        
        ''' <summary>
        ''' Defaults to Guid.Empty and is written even when unset, so a request built without
        ''' assigning JobId still reaches the service, carrying the empty Guid.
        ''' </summary>
        Private jobIdField As System.Guid
        
        '''<remarks/>
        Public Property JobId() As System.Guid
            Get
                Return Me.jobIdField
            End Get
            Set
                Me.jobIdField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub GetUserInfoCompletedEventHandler(ByVal sender As Object, ByVal e As GetUserInfoCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetUserInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the values the asynchronous call returned. Only the element at index 0 is read,
        ''' and it holds the operation's return value.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend access lets only code in this assembly build these arguments. The error, cancel
        ''' flag and user state go to the base class, which is where RaiseExceptionIfNecessary later
        ''' looks.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetUserResponse
            Get
                ' Runs before the cast, so a cancelled call throws InvalidOperationException and a
                ' failed call throws a TargetInvocationException wrapping the original error.
                ' Without it, reading Result after a failure would fail on the results array
                ' instead and hide the real cause.
                Me.RaiseExceptionIfNecessary
                ' A cast to a reference type, so a Nothing first element gives Nothing instead of
                ' throwing. An element of another type throws InvalidCastException.
                Return CType(Me.results(0),GetUserResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub GetJobs2CompletedEventHandler(ByVal sender As Object, ByVal e As GetJobs2CompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetJobs2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Stores the array reference without copying it. Result reads from this same array each
        ''' time it is called.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As clsVertretungsplan()
            Get
                Me.RaiseExceptionIfNecessary
                ' Yields the array of plan records the service returned. It is Nothing when index
                ' 0 is Nothing, so callers must check it before looping.
                Return CType(Me.results(0),clsVertretungsplan())
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub GetSyncJobCompletedEventHandler(ByVal sender As Object, ByVal e As GetSyncJobCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetSyncJobCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetSyncJobResponse
            Get
                ' Each read of Result repeats this check. A cancelled or failed call therefore
                ' throws on every access, not only on the first one.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetSyncJobResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub GetSyncJobsCompletedEventHandler(ByVal sender As Object, ByVal e As GetSyncJobsCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetSyncJobsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetSyncJobsResponse
            Get
                ' Gets the same treatment as the single-job result: the failure check first, then
                ' a cast of index 0 to GetSyncJobsResponse.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetSyncJobsResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub GetUserIDCompletedEventHandler(ByVal sender As Object, ByVal e As GetUserIDCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetUserIDCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' With Option Strict Off this uses the language's string conversion. A Nothing
                ' element gives Nothing, and a non-string value in index 0 is converted rather
                ' than rejected.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub CheckUserAuthCompletedEventHandler(ByVal sender As Object, ByVal e As CheckUserAuthCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CheckUserAuthCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' Converting a Nothing element to Boolean gives False, so an empty reply reads the
                ' same as a negative one. The check above still throws first if the call failed or
                ' was cancelled.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub CheckUserIDCompletedEventHandler(ByVal sender As Object, ByVal e As CheckUserIDCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CheckUserIDCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' Works the same way as CheckUserAuth's Result: failure check, then a Boolean
                ' conversion in which Nothing becomes False and True stays True.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
End Namespace
