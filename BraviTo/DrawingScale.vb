Option Strict Off

Imports Microsoft.VisualBasic.CallType
Imports System.Runtime.InteropServices

''' <summary>
''' The DrawingScale class writes the scale of the active drawing into a custom iProperty
''' when the scale setting is enabled.
''' This class has build a UpdateCustomiProperty for write or update settings scale fields in Inventor Parameters.
''' </summary>
Public Class DrawingScale

    Private IV As Inventor.Application
    Private iProps As New Properties
    Private strScaleProp As String = Nothing

    ''' <summary>
    ''' GetActiveObject throws when no Inventor session is running. The active document must be a
    ''' drawing. The scale is read from the first view on the first sheet, using 1-based items, so a
    ''' drawing with no views fails here.
    ''' </summary>
    Sub New()
        IV = Marshal.GetActiveObject("Inventor.Application")
        ' The settings form saves from another loaded copy of this library: read what it saved.
        My.Settings.Reload()
        If My.Settings.SetScale = True Then
            Dim oDrgDoc As Inventor.DrawingDocument = IV.ActiveDocument
            Dim oDrgPropSets As Inventor.PropertySets = oDrgDoc.PropertySets()
            Dim oDrgPropSet As Inventor.PropertySet
            oDrgPropSet = oDrgPropSets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}")
            Dim scaleValue As String = ConvScale(oDrgDoc.Sheets.Item(1).DrawingViews.Item(1).Scale)
            Dim oDoc As Inventor.Document = oDrgDoc
            UpdateCustomiProperty(oDoc, My.Settings.ScalePropertyField, scaleValue)
            oDrgDoc = oDoc
        End If
    End Sub
    ''' <summary>
    ''' Update or write settings scale fields in Inventor Parameters
    ''' </summary>
    Public Sub UpdateCustomiProperty(ByRef oDrawDoc As Inventor.Document, ByRef PropertyName As String, ByRef PropertyValue As [Object])
        '* check properties for custom property
        iProps.iProp = PropertyName
        ' The property set name is read from iProps only after iProp has been assigned, so this
        ' order must stay.
        strScaleProp = iProps.iProp2
        Dim oPropSet As Inventor.PropertySet
        oPropSet = oDrawDoc.PropertySets.Item(strScaleProp)
        Dim oProperty As Inventor.[Property] = Nothing
        Dim Flag As Boolean = True
        ' Any error from Item is taken to mean the property is missing, and the property is then
        ' added.
        Try
            '* see if the property exists already
            oProperty = oPropSet.Item(PropertyName)
        Catch ex As Exception
            Flag = False
        End Try
        '* property exists, set the value
        If Not Flag Then
            '* add new custom property
            oProperty = oPropSet.Add(PropertyValue, PropertyName)
        Else
            oProperty.Value = PropertyValue
        End If
    End Sub
    ''' <summary>
    ''' Convert active document scale to ratio 
    ''' </summary>
    Public Function ConvScale(ByVal ValScale As Double) As String
        ' Keeps one decimal place and uses the current culture's number format. For example, 2
        ' gives "2:1", 0.25 gives "1:4" and 0.3 gives "1:3.3".
        If ValScale >= 1 Then
            Return Math.Round(ValScale, 1) & ":1"
        Else
            Return "1:" & (Math.Round(1 / ValScale, 1))
        End If
    End Function
End Class
