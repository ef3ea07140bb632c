Option Strict On
Option Explicit On


Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.0.3.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
#Region "Functie voor automatisch opslaan My.Settings"
#If _MyType = "WindowsForms" Then
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
        If My.Application.SaveMySettingsOnExit Then
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                
#If _MyType = "WindowsForms" Then
               If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("C:\Temp")>  _
        Public Property FlatPatternLocatie() As String
            Get
                Return CType(Me("FlatPatternLocatie"),String)
            End Get
            Set
                Me("FlatPatternLocatie") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property FlatPatternCheck() As Boolean
            Get
                Return CType(Me("FlatPatternCheck"),Boolean)
            End Get
            Set
                Me("FlatPatternCheck") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property SetPolyline() As Boolean
            Get
                Return CType(Me("SetPolyline"),Boolean)
            End Get
            Set
                Me("SetPolyline") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property DOSname() As String
            Get
                Return CType(Me("DOSname"),String)
            End Get
            Set
                Me("DOSname") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property CreateFolders() As Boolean
            Get
                Return CType(Me("CreateFolders"),Boolean)
            End Get
            Set
                Me("CreateFolders") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("=<G_L>x<XB>mm / t=<Thickness>mm")>  _
        Public Property Plaatuitslag() As String
            Get
                Return CType(Me("Plaatuitslag"),String)
            End Get
            Set
                Me("Plaatuitslag") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property CreateExtends() As Boolean
            Get
                Return CType(Me("CreateExtends"),Boolean)
            End Get
            Set
                Me("CreateExtends") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Dimensions")>  _
        Public Property PlaatuitslagField() As String
            Get
                Return CType(Me("PlaatuitslagField"),String)
            End Get
            Set
                Me("PlaatuitslagField") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property PDFSheetRange() As Boolean
            Get
                Return CType(Me("PDFSheetRange"),Boolean)
            End Get
            Set
                Me("PDFSheetRange") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("400")>  _
        Public Property PDFResolution() As Integer
            Get
                Return CType(Me("PDFResolution"),Integer)
            End Get
            Set
                Me("PDFResolution") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property PDFColorsBlack() As Integer
            Get
                Return CType(Me("PDFColorsBlack"),Integer)
            End Get
            Set
                Me("PDFColorsBlack") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property PDFLineWeights() As Integer
            Get
                Return CType(Me("PDFLineWeights"),Integer)
            End Get
            Set
                Me("PDFLineWeights") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property PDFMergeAll() As Boolean
            Get
                Return CType(Me("PDFMergeAll"),Boolean)
            End Get
            Set
                Me("PDFMergeAll") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property PDFDeleteMerge() As Boolean
            Get
                Return CType(Me("PDFDeleteMerge"),Boolean)
            End Get
            Set
                Me("PDFDeleteMerge") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property ExtendsDisplayPrecision() As Integer
            Get
                Return CType(Me("ExtendsDisplayPrecision"),Integer)
            End Get
            Set
                Me("ExtendsDisplayPrecision") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property PDFMergeFrontSheet() As Boolean
            Get
                Return CType(Me("PDFMergeFrontSheet"),Boolean)
            End Get
            Set
                Me("PDFMergeFrontSheet") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property PDFFrontFile() As String
            Get
                Return CType(Me("PDFFrontFile"),String)
            End Get
            Set
                Me("PDFFrontFile") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property PDFPlotStamp() As Boolean
            Get
                Return CType(Me("PDFPlotStamp"),Boolean)
            End Get
            Set
                Me("PDFPlotStamp") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("_")>  _
        Public Property FileNameSeparator() As String
            Get
                Return CType(Me("FileNameSeparator"),String)
            End Get
            Set
                Me("FileNameSeparator") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("C:\Temp")>  _
        Public Property DrawingFolder() As String
            Get
                Return CType(Me("DrawingFolder"),String)
            End Get
            Set
                Me("DrawingFolder") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property FilterIndex() As Integer
            Get
                Return CType(Me("FilterIndex"),Integer)
            End Get
            Set
                Me("FilterIndex") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Standard.dwg")>  _
        Public Property DrawingTemplate() As String
            Get
                Return CType(Me("DrawingTemplate"),String)
            End Get
            Set
                Me("DrawingTemplate") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property PartsListSheetMetalInsert() As Boolean
            Get
                Return CType(Me("PartsListSheetMetalInsert"),Boolean)
            End Get
            Set
                Me("PartsListSheetMetalInsert") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property PartsListSheetMetal() As String
            Get
                Return CType(Me("PartsListSheetMetal"),String)
            End Get
            Set
                Me("PartsListSheetMetal") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property SetDrawing() As Boolean
            Get
                Return CType(Me("SetDrawing"),Boolean)
            End Get
            Set
                Me("SetDrawing") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property SetKfactorColumn() As String
            Get
                Return CType(Me("SetKfactorColumn"),String)
            End Get
            Set
                Me("SetKfactorColumn") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Quantity")>  _
        Public Property QtyPropertyField() As String
            Get
                Return CType(Me("QtyPropertyField"),String)
            End Get
            Set
                Me("QtyPropertyField") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Bend_up")>  _
        Public Property BendUpLayerName() As String
            Get
                Return CType(Me("BendUpLayerName"),String)
            End Get
            Set
                Me("BendUpLayerName") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2000")>  _
        Public Property DWGFormat() As String
            Get
                Return CType(Me("DWGFormat"),String)
            End Get
            Set
                Me("DWGFormat") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Medium")>  _
        Public Property SplineTol() As String
            Get
                Return CType(Me("SplineTol"),String)
            End Get
            Set
                Me("SplineTol") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property SetBendColumn() As Boolean
            Get
                Return CType(Me("SetBendColumn"),Boolean)
            End Get
            Set
                Me("SetBendColumn") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property SetFeatColumn() As Boolean
            Get
                Return CType(Me("SetFeatColumn"),Boolean)
            End Get
            Set
                Me("SetFeatColumn") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Description")>  _
        Public Property PDFPropertyField1() As String
            Get
                Return CType(Me("PDFPropertyField1"),String)
            End Get
            Set
                Me("PDFPropertyField1") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property FileNamePDF() As Boolean
            Get
                Return CType(Me("FileNamePDF"),Boolean)
            End Get
            Set
                Me("FileNamePDF") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("C:\Temp\tempDWGOut.ini")>  _
        Public Property AcadIniFile() As String
            Get
                Return CType(Me("AcadIniFile"),String)
            End Get
            Set
                Me("AcadIniFile") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property InsertFileName() As Boolean
            Get
                Return CType(Me("InsertFileName"),Boolean)
            End Get
            Set
                Me("InsertFileName") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property CreateBendLines() As Boolean
            Get
                Return CType(Me("CreateBendLines"),Boolean)
            End Get
            Set
                Me("CreateBendLines") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("3.5")>  _
        Public Property DXFtextHeight() As Double
            Get
                Return CType(Me("DXFtextHeight"),Double)
            End Get
            Set
                Me("DXFtextHeight") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property DXFtextPosX() As Double
            Get
                Return CType(Me("DXFtextPosX"),Double)
            End Get
            Set
                Me("DXFtextPosX") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property DXFtextPosY() As Double
            Get
                Return CType(Me("DXFtextPosY"),Double)
            End Get
            Set
                Me("DXFtextPosY") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("DXF-file")>  _
        Public Property DXFPropertyField() As String
            Get
                Return CType(Me("DXFPropertyField"),String)
            End Get
            Set
                Me("DXFPropertyField") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property LinkDXF() As Boolean
            Get
                Return CType(Me("LinkDXF"),Boolean)
            End Get
            Set
                Me("LinkDXF") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property SetItemColumn() As Boolean
            Get
                Return CType(Me("SetItemColumn"),Boolean)
            End Get
            Set
                Me("SetItemColumn") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property UseAssyNameInStep() As Boolean
            Get
                Return CType(Me("UseAssyNameInStep"),Boolean)
            End Get
            Set
                Me("UseAssyNameInStep") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("5")>  _
        Public Property DXFtextColorNr() As Integer
            Get
                Return CType(Me("DXFtextColorNr"),Integer)
            End Get
            Set
                Me("DXFtextColorNr") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Scale")>  _
        Public Property ScalePropertyField() As String
            Get
                Return CType(Me("ScalePropertyField"),String)
            End Get
            Set
                Me("ScalePropertyField") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property SetScale() As Boolean
            Get
                Return CType(Me("SetScale"),Boolean)
            End Get
            Set
                Me("SetScale") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property FindDrawings() As Boolean
            Get
                Return CType(Me("FindDrawings"),Boolean)
            End Get
            Set
                Me("FindDrawings") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property InsertBendInfo() As Boolean
            Get
                Return CType(Me("InsertBendInfo"),Boolean)
            End Get
            Set
                Me("InsertBendInfo") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property UseSuffixFilenaming() As Boolean
            Get
                Return CType(Me("UseSuffixFilenaming"),Boolean)
            End Get
            Set
                Me("UseSuffixFilenaming") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("UP")>  _
        Public Property PrefixBendUp() As String
            Get
                Return CType(Me("PrefixBendUp"),String)
            End Get
            Set
                Me("PrefixBendUp") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("DOWN")>  _
        Public Property PrefixBendDown() As String
            Get
                Return CType(Me("PrefixBendDown"),String)
            End Get
            Set
                Me("PrefixBendDown") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Material")>  _
        Public Property TopFolder() As String
            Get
                Return CType(Me("TopFolder"),String)
            End Get
            Set
                Me("TopFolder") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Nothing")>  _
        Public Property SubFolder() As String
            Get
                Return CType(Me("SubFolder"),String)
            End Get
            Set
                Me("SubFolder") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property BendDirection() As Boolean
            Get
                Return CType(Me("BendDirection"),Boolean)
            End Get
            Set
                Me("BendDirection") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property BendAngle() As Boolean
            Get
                Return CType(Me("BendAngle"),Boolean)
            End Get
            Set
                Me("BendAngle") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property BendRadius() As Boolean
            Get
                Return CType(Me("BendRadius"),Boolean)
            End Get
            Set
                Me("BendRadius") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("3.5")>  _
        Public Property DXFtextHeightBend() As Double
            Get
                Return CType(Me("DXFtextHeightBend"),Double)
            End Get
            Set
                Me("DXFtextHeightBend") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("19")>  _
        Public Property DXFtextColorNrBend() As Integer
            Get
                Return CType(Me("DXFtextColorNrBend"),Integer)
            End Get
            Set
                Me("DXFtextColorNrBend") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("A")>  _
        Public Property FileNamingDXF() As String
            Get
                Return CType(Me("FileNamingDXF"),String)
            End Get
            Set
                Me("FileNamingDXF") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("INFO-BEND")>  _
        Public Property InfoBend() As String
            Get
                Return CType(Me("InfoBend"),String)
            End Get
            Set
                Me("InfoBend") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property BendIndicator() As Boolean
            Get
                Return CType(Me("BendIndicator"),Boolean)
            End Get
            Set
                Me("BendIndicator") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("B")>  _
        Public Property BendIndicatorText() As String
            Get
                Return CType(Me("BendIndicatorText"),String)
            End Get
            Set
                Me("BendIndicatorText") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property DXFMiddleText() As Boolean
            Get
                Return CType(Me("DXFMiddleText"),Boolean)
            End Get
            Set
                Me("DXFMiddleText") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property kFactor() As Boolean
            Get
                Return CType(Me("kFactor"),Boolean)
            End Get
            Set
                Me("kFactor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ExportBendLayersByDefault() As Boolean
            Get
                Return CType(Me("ExportBendLayersByDefault"),Boolean)
            End Get
            Set
                Me("ExportBendLayersByDefault") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ExportFeatureLayersByDefault() As Boolean
            Get
                Return CType(Me("ExportFeatureLayersByDefault"),Boolean)
            End Get
            Set
                Me("ExportFeatureLayersByDefault") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ExportPolyLinesByDefault() As Boolean
            Get
                Return CType(Me("ExportPolyLinesByDefault"),Boolean)
            End Get
            Set
                Me("ExportPolyLinesByDefault") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property HolesCreateMarker() As Boolean
            Get
                Return CType(Me("HolesCreateMarker"),Boolean)
            End Get
            Set
                Me("HolesCreateMarker") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property HolesDecreaseSize() As Boolean
            Get
                Return CType(Me("HolesDecreaseSize"),Boolean)
            End Get
            Set
                Me("HolesDecreaseSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property HolesDecrease() As Double
            Get
                Return CType(Me("HolesDecrease"),Double)
            End Get
            Set
                Me("HolesDecrease") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("80")>  _
        Public Property HolesPercentage() As Integer
            Get
                Return CType(Me("HolesPercentage"),Integer)
            End Get
            Set
                Me("HolesPercentage") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0.05")>  _
        Public Property HolesMarkerSize() As Double
            Get
                Return CType(Me("HolesMarkerSize"),Double)
            End Get
            Set
                Me("HolesMarkerSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Project")>  _
        Public Property DXFJobNumberField() As String
            Get
                Return CType(Me("DXFJobNumberField"),String)
            End Get
            Set
                Me("DXFJobNumberField") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Qty")>  _
        Public Property DXFJobNumberQtyField() As String
            Get
                Return CType(Me("DXFJobNumberQtyField"),String)
            End Get
            Set
                Me("DXFJobNumberQtyField") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("A")>  _
        Public Property FileNamingSTEP() As String
            Get
                Return CType(Me("FileNamingSTEP"),String)
            End Get
            Set
                Me("FileNamingSTEP") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("pcs")>  _
        Public Property SuffixQty() As String
            Get
                Return CType(Me("SuffixQty"),String)
            End Get
            Set
                Me("SuffixQty") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property FlatPatternSubFolderCheck() As Boolean
            Get
                Return CType(Me("FlatPatternSubFolderCheck"),Boolean)
            End Get
            Set
                Me("FlatPatternSubFolderCheck") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("DXF")>  _
        Public Property FlatPatternSubFolder() As String
            Get
                Return CType(Me("FlatPatternSubFolder"),String)
            End Get
            Set
                Me("FlatPatternSubFolder") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property IgnoreLibrariesEx() As Boolean
            Get
                Return CType(Me("IgnoreLibrariesEx"),Boolean)
            End Get
            Set
                Me("IgnoreLibrariesEx") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property IgnoreLibrariesIn() As Boolean
            Get
                Return CType(Me("IgnoreLibrariesIn"),Boolean)
            End Get
            Set
                Me("IgnoreLibrariesIn") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property InseparableParts() As Boolean
            Get
                Return CType(Me("InseparableParts"),Boolean)
            End Get
            Set
                Me("InseparableParts") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property InseparableParts2() As Boolean
            Get
                Return CType(Me("InseparableParts2"),Boolean)
            End Get
            Set
                Me("InseparableParts2") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property PhantomParts() As Boolean
            Get
                Return CType(Me("PhantomParts"),Boolean)
            End Get
            Set
                Me("PhantomParts") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property PhantomParts2() As Boolean
            Get
                Return CType(Me("PhantomParts2"),Boolean)
            End Get
            Set
                Me("PhantomParts2") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ReferenceParts() As Boolean
            Get
                Return CType(Me("ReferenceParts"),Boolean)
            End Get
            Set
                Me("ReferenceParts") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ReferenceParts2() As Boolean
            Get
                Return CType(Me("ReferenceParts2"),Boolean)
            End Get
            Set
                Me("ReferenceParts2") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property SetItemColumn2() As Boolean
            Get
                Return CType(Me("SetItemColumn2"),Boolean)
            End Get
            Set
                Me("SetItemColumn2") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("111222")>  _
        Public Property LayoutNumbers() As String
            Get
                Return CType(Me("LayoutNumbers"),String)
            End Get
            Set
                Me("LayoutNumbers") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property SheetMetalSortColumn() As Integer
            Get
                Return CType(Me("SheetMetalSortColumn"),Integer)
            End Get
            Set
                Me("SheetMetalSortColumn") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property InsertFrontSheet() As Boolean
            Get
                Return CType(Me("InsertFrontSheet"),Boolean)
            End Get
            Set
                Me("InsertFrontSheet") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("32")>  _
        Public Property JobNumberSize() As Single
            Get
                Return CType(Me("JobNumberSize"),Single)
            End Get
            Set
                Me("JobNumberSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property FolderStructurePDF1() As Boolean
            Get
                Return CType(Me("FolderStructurePDF1"),Boolean)
            End Get
            Set
                Me("FolderStructurePDF1") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property FolderStructurePDF2() As Boolean
            Get
                Return CType(Me("FolderStructurePDF2"),Boolean)
            End Get
            Set
                Me("FolderStructurePDF2") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property CreateFoldersSTEP() As Boolean
            Get
                Return CType(Me("CreateFoldersSTEP"),Boolean)
            End Get
            Set
                Me("CreateFoldersSTEP") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Material")>  _
        Public Property TopFolder2() As String
            Get
                Return CType(Me("TopFolder2"),String)
            End Get
            Set
                Me("TopFolder2") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Nothing")>  _
        Public Property SubFolder2() As String
            Get
                Return CType(Me("SubFolder2"),String)
            End Get
            Set
                Me("SubFolder2") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property CustomSTEPname() As String
            Get
                Return CType(Me("CustomSTEPname"),String)
            End Get
            Set
                Me("CustomSTEPname") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("_")>  _
        Public Property FileNameSeparatorSTEP() As String
            Get
                Return CType(Me("FileNameSeparatorSTEP"),String)
            End Get
            Set
                Me("FileNameSeparatorSTEP") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property FormPositionSettings() As Global.System.Drawing.Point
            Get
                Return CType(Me("FormPositionSettings"),Global.System.Drawing.Point)
            End Get
            Set
                Me("FormPositionSettings") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property FormPositionMain() As Global.System.Drawing.Point
            Get
                Return CType(Me("FormPositionMain"),Global.System.Drawing.Point)
            End Get
            Set
                Me("FormPositionMain") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property ApprenticePrinter() As String
            Get
                Return CType(Me("ApprenticePrinter"),String)
            End Get
            Set
                Me("ApprenticePrinter") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("C:\Temp")>  _
        Public Property ApprenticeFolder() As String
            Get
                Return CType(Me("ApprenticeFolder"),String)
            End Get
            Set
                Me("ApprenticeFolder") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("111000000")>  _
        Public Property CheckFlatPattern() As String
            Get
                Return CType(Me("CheckFlatPattern"),String)
            End Get
            Set
                Me("CheckFlatPattern") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property PrintQTYtoPDF() As Boolean
            Get
                Return CType(Me("PrintQTYtoPDF"),Boolean)
            End Get
            Set
                Me("PrintQTYtoPDF") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0;True")>  _
        Public Property SortingList() As String
            Get
                Return CType(Me("SortingList"),String)
            End Get
            Set
                Me("SortingList") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0;True")>  _
        Public Property SortingListSM() As String
            Get
                Return CType(Me("SortingListSM"),String)
            End Get
            Set
                Me("SortingListSM") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property HolesMarkerCross() As Boolean
            Get
                Return CType(Me("HolesMarkerCross"),Boolean)
            End Get
            Set
                Me("HolesMarkerCross") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property CustomPropDXF() As String
            Get
                Return CType(Me("CustomPropDXF"),String)
            End Get
            Set
                Me("CustomPropDXF") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ThreadHolesMarkerCross() As Boolean
            Get
                Return CType(Me("ThreadHolesMarkerCross"),Boolean)
            End Get
            Set
                Me("ThreadHolesMarkerCross") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("80")>  _
        Public Property HolesThreadPercentage() As Integer
            Get
                Return CType(Me("HolesThreadPercentage"),Integer)
            End Get
            Set
                Me("HolesThreadPercentage") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("16")>  _
        Public Property QTYtextHeight() As Double
            Get
                Return CType(Me("QTYtextHeight"),Double)
            End Get
            Set
                Me("QTYtextHeight") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("20")>  _
        Public Property QTYtextPosX() As Double
            Get
                Return CType(Me("QTYtextPosX"),Double)
            End Get
            Set
                Me("QTYtextPosX") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("85")>  _
        Public Property QTYtextPosY() As Double
            Get
                Return CType(Me("QTYtextPosY"),Double)
            End Get
            Set
                Me("QTYtextPosY") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
         Public Property ExcludedParts() As Boolean
            Get
                Return CType(Me("ExcludedParts"),Boolean)
            End Get
            Set
                Me("ExcludedParts") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property ThreadHolesMarkerDecrease() As Boolean
            Get
                Return CType(Me("ThreadHolesMarkerDecrease"),Boolean)
            End Get
            Set
                Me("ThreadHolesMarkerDecrease") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ThreadHolesMarker34() As Boolean
            Get
                Return CType(Me("ThreadHolesMarker34"),Boolean)
            End Get
            Set
                Me("ThreadHolesMarker34") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property Fractions() As Boolean
            Get
                Return CType(Me("Fractions"),Boolean)
            End Get
            Set
                Me("Fractions") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property InclMasterDrawing() As Boolean
            Get
                Return CType(Me("InclMasterDrawing"),Boolean)
            End Get
            Set
                Me("InclMasterDrawing") = value
            End Set
        End Property
        
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.BraviTo.My.MySettings
            Get
                Return Global.BraviTo.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
