' Partial Windows Forms class holding state for sheet-metal settings: Inventor references, CSV
' paths with check flags, data tables, hole and layer options, and a Win32 ShowWindow import.
Imports System.Security.AccessControl
Imports System.Resources
Imports System.Text
Imports Inventor

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSheetMetalSettings
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Dim fields at class level are private to the form.
    ''' </summary>
    Dim ToevoegenUser As Boolean
    Dim ColorIndex As String
    Dim bCustom As Boolean 'flag if custom DXF info has changed or not
    Dim IV As Inventor.Application
    Dim oDesignProjectMgr As Inventor.DesignProjectManager
    Dim CSVfileLinear As String
    Dim CSVfileWorkCenters As String
    Dim bCheckLinearCSV As Boolean
    Dim bCheckWorkCenterCSV As Boolean
    Dim myTable As System.Data.DataTable
    Dim myTableSTEP As System.Data.DataTable
    Dim bHoles As Boolean
    Dim bHolesCreateMarker As Boolean
    Dim bHolesDecreaseSize As Boolean
    ''' <summary>
    ''' Despite the txt prefix, both of these hold numbers, not text.
    ''' </summary>
    Dim txtDecreaseHole As Double
    Dim txtPercentageHole As Integer
    Dim dHolesMarkerSize As Double
    Dim bLayerConfig As Boolean
    Dim bLayers As Boolean
    Dim bTextOnDXFConfig As Boolean
    Dim oLayerXMLfile As String
    Dim iVersion As Integer

    ''' <summary>
    ''' Returns true if the window was visible before the call.
    ''' </summary>
    Private Declare Function ShowWindow Lib "user32.dll" (ByVal hwnd As IntPtr, ByVal nCmdShow As Integer) As Boolean

End Class
