' Stand-in for Autodesk Inventor's API: drawing sheets and printing. A drawing's sheets are the
' Sheet elements of its XML; a print is recorded as a line in a plain file beside the drawing.

Partial Public Class DrawingDocument
    Public ReadOnly Property Sheets As Sheets
        Get
            Return New Sheets(Me)
        End Get
    End Property

    Public ReadOnly Property ActiveSheet As Sheet
        Get
            Dim n As Integer = If(CType(Xml.Attribute("activeSheet"), Integer?), 1)
            Return Sheets.Item(n)
        End Get
    End Property

    Public ReadOnly Property PrintManager As DrawingPrintManager
        Get
            If _printManager Is Nothing Then _printManager = New DrawingPrintManager(Me)
            Return _printManager
        End Get
    End Property
    Private _printManager As DrawingPrintManager
End Class

Partial Public Class Sheets
    Implements IEnumerable

    Private ReadOnly _doc As DrawingDocument

    Friend Sub New(ByVal doc As DrawingDocument)
        _doc = doc
        ' A drawing has at least one sheet.
        If Not doc.Xml.Elements("Sheet").Any() Then doc.Xml.Add(New XElement("Sheet", New XAttribute("name", "Sheet:1")))
    End Sub

    Private Function All() As List(Of Sheet)
        Return _doc.Xml.Elements("Sheet").Select(Function(e) New Sheet(_doc, e)).ToList()
    End Function

    Public ReadOnly Property Count As Integer
        Get
            Return All().Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Object) As Sheet
        Get
            If TypeOf Index Is String Then Return All().First(Function(s) s.Name = CStr(Index))
            Return All()(CInt(Index) - 1)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return All().GetEnumerator()
    End Function
End Class

Partial Public Class Sheet
    Private ReadOnly _doc As DrawingDocument
    Friend ReadOnly Xml As XElement

    Friend Sub New(ByVal doc As DrawingDocument, ByVal e As XElement)
        _doc = doc
        Xml = e
    End Sub

    Public ReadOnly Property Parent As DrawingDocument
        Get
            Return _doc
        End Get
    End Property

    Public Property Name As String
        Get
            Return CStr(Xml.Attribute("name"))
        End Get
        Set(ByVal value As String)
            Xml.SetAttributeValue("name", value)
            _doc.Dirty = True
        End Set
    End Property

    ''' <summary>From the orientation attribute: "portrait", else landscape.</summary>
    Public Property Orientation As PageOrientationTypeEnum
        Get
            Return If(CStr(Xml.Attribute("orientation")) = "portrait", PageOrientationTypeEnum.kPortraitPageOrientation, PageOrientationTypeEnum.kLandscapePageOrientation)
        End Get
        Set(ByVal value As PageOrientationTypeEnum)
            Xml.SetAttributeValue("orientation", If(value = PageOrientationTypeEnum.kPortraitPageOrientation, "portrait", "landscape"))
            _doc.Dirty = True
        End Set
    End Property

    Public Sub Activate()
        _doc.Xml.SetAttributeValue("activeSheet", _doc.Xml.Elements("Sheet").ToList().IndexOf(Xml) + 1)
    End Sub
End Class

''' <summary>
''' The print manager of a drawing. This device prints nothing: SubmitPrint records the job it was
''' given as one line in "&lt;drawing&gt;.print.txt" beside the drawing.
''' </summary>
Partial Public Class DrawingPrintManager
    Private ReadOnly _doc As DrawingDocument

    Friend Sub New(ByVal doc As DrawingDocument)
        _doc = doc
    End Sub

    Public Property Printer As String = ""
    Public Property ColorMode As PrintColorModeEnum = PrintColorModeEnum.kPrintDefaultColorMode
    Public Property AllColorsAsBlack As Boolean
    Public Property NumberOfCopies As Integer = 1
    Public Property Orientation As PrintOrientationEnum = PrintOrientationEnum.kDefaultOrientation
    Public Property PaperSize As PaperSizeEnum = PaperSizeEnum.kPaperSizeDefault
    Public Property PrintRange As PrintRangeEnum = PrintRangeEnum.kPrintAllSheets
    Public Property ScaleMode As PrintScaleModeEnum = PrintScaleModeEnum.kPrintBestFitScale

    Public Sub SubmitPrint()
        ' Printer starts empty in this stub, so SubmitPrint throws until a printer name is set,
        ' unlike Inventor, whose print manager starts with a printer already chosen.
        If Printer = "" Then Throw New InvalidOperationException("No printer is set.")
        Dim line As String = String.Join(";", {_doc.FullFileName, Printer, PaperSize.ToString(), Orientation.ToString(), PrintRange.ToString(),
                                               ScaleMode.ToString(), "Copies=" & NumberOfCopies, "AllColorsAsBlack=" & AllColorsAsBlack, ColorMode.ToString()})
        IO.File.AppendAllText(_doc.FullFileName & ".print.txt", line & System.Environment.NewLine)
    End Sub
End Class

Public Enum PageOrientationTypeEnum
    kLandscapePageOrientation = 10242
    kPortraitPageOrientation = 10243
End Enum

Public Enum PrintColorModeEnum
    kPrintDefaultColorMode = 13825
    kPrintGrayScale = 13826
    kPrintColorPalette = 13827
End Enum

Public Enum PrintOrientationEnum
    kDefaultOrientation = 13569
    kLandscapeOrientation = 13570
    kPortraitOrientation = 13571
End Enum

Public Enum PaperSizeEnum
    kPaperSizeDefault = 14337
    kPaperSizeA4 = 14344
    kPaperSizeA3 = 14345
    kPaperSizeA2 = 14346
    kPaperSizeA1 = 14347
    kPaperSizeA0 = 14348
End Enum

Public Enum PrintRangeEnum
    kPrintAllSheets = 14082
    kPrintCurrentSheet = 14083
    kPrintSheetRange = 14084
End Enum

Public Enum PrintScaleModeEnum
    kPrintFullScale = 13313
    kPrintBestFitScale = 13314
    kPrintCustomScale = 13315
End Enum

Partial Public Class SketchedSymbolDefinition
End Class

Partial Public Class SketchedSymbol
End Class
