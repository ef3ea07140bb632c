' Holds the shared state of a Windows Forms window that works with an Inventor application: the
' Inventor application object, the current document and its property sets, unit and licence flags,
' a DataTable for a grid, and export settings. It also declares two native calls, the Win32
' ShowWindow and the OLE picture-save routine, plus a public event. Every field is private to the
' form, so other parts of this partial class share them and must set them before reading them.
Imports Inventor
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Drawing.Color
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Windows.Forms.VisualStyles
Imports iTextSharp.text
Imports iTextSharp.text.pdf

Imports System.Data
Imports System.Data.OleDb
Imports System.Text
Imports System.Net.Mail
Imports Inventor.BOMStructureEnum
Imports System.Runtime.InteropServices.ComTypes
Imports Inventor.IDWLayoutSettingsEnum
Imports Inventor.DWGReferenceTypeEnum
Imports Inventor.DrawingIntentEnum
Imports System.Collections.Generic
Imports stdole
Imports System.Security.Cryptography
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Globalization.CultureInfo


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods of this class handle the button's events through Handles clauses.
    ''' </summary>
    Friend WithEvents btnExpand As System.Windows.Forms.Button

#Region "Declarations"
    ''' <summary>
    ''' ReadOnly means this reference can only be assigned in a field initializer or a constructor,
    ''' so it stays fixed for the life of the form.
    ''' </summary>
    Private ReadOnly IV As Inventor.Application
    ''' <summary>
    ''' ShowWindow from user32 changes how the window with the given handle is shown, according to
    ''' nCmdShow; its Boolean result tells whether the window was visible before the call.
    ''' </summary>
    Private Declare Function ShowWindow Lib "user32.dll" (ByVal hwnd As IntPtr, ByVal nCmdShow As Integer) As Boolean
    Private oDoc As Inventor.Document
    Private opropset_summary As PropertySet
    Private opropset_docsummary As PropertySet
    Private opropset_project1 As PropertySet
    Private invCustomPropertySet As PropertySet
    Private invPropertySet As PropertySet
    Private invProperty As Inventor.Property
    Private bIsPart As Boolean
    Private Units As String
    Private Factor As Double
    Private bSheetMetalLic As Boolean
    Private bNoDocsOpen As Boolean
    Private bPartOnlyForm As Boolean
    Private intMaxExportCount As Integer
    Private bSilentOperation As Boolean
    Private oDesignProjectMgr As DesignProjectManager
    Private myTable2 As DataTable    'a table for the active view dgView
    Private bFirstTime1 As Boolean
    Private strSheetMetalLic As String
    Private oTableLayout As Integer
    Private oOperator As Boolean
    Private oLang As String
    Private strAblaufFile As String
    Private oNewFolderDialog As Boolean
    Private AssembliesFolder As String
    Private oAblaufDoc As AssemblyDocument
    Private DXFformatMessage As String
    Private oLayerXMLfile As String
    Private oMasterDrawing As String
    Private oIntents As List(Of GeometryIntent)
    Private WelkeHandler As Boolean

    Public Event EventFired As EventFiredEventHandler

    ''' <summary>
    ''' PreserveSig set to False turns a failing HRESULT into a .NET exception. The file name is
    ''' marshalled as a BSTR for the OLE call that saves the picture to disk.
    ''' </summary>
    <DllImport("oleaut32.dll", EntryPoint:="OleSavePictureFile", ExactSpelling:=True, SetLastError:=True, PreserveSig:=False)>
    Public Shared Sub OleSavePictureFile(ByVal Picture As stdole.IPictureDisp, <MarshalAs(UnmanagedType.BStr)> ByVal filename As String)
    End Sub


#End Region

End Class
