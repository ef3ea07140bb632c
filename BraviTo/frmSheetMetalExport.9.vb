' Tags and clears layer attributes on flat-pattern edges of an Inventor sheet metal part.
' CreateLayerAttributeSet first gathers the edges of the flat pattern's top face outer loop. For
' each active extrude, cut, or pattern of one of those, it then collects edges on the faces that
' feature created that lie at Z = 0 and are not on that outer loop. FindOuterEdge performs that
' outer-loop check, and FindEdgeLength accepts a group only when its longest edge is short enough.
' Accepted edges receive a "FlatPatternAttributes" set holding the layer name, and
' DeleteLayerAttributeSet removes every such set and saves the document.
#Region "Imports"
Imports System.Data.OleDb
Imports Inventor
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports System.Collections.Generic
Imports System.Math
Imports iTextSharp.text.exceptions
Imports System.Drawing.Printing
Imports System.Media
Imports System.ComponentModel


Imports System.Drawing
Imports System.Drawing.Image
Imports System.ComponentModel.ByteConverter


#End Region

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

#Region "Subs / Functions"


     ''' <summary>
     ''' Only the HasFlatPattern check uses the passed definition. After that, the definition is
     ''' read from FPdoc, which the cast in the feature loop requires to be sheet metal.
     ''' </summary>
     Public Function CreateLayerAttributeSet(ByVal oSheetMetalCompDef As SheetMetalComponentDefinition, FPdoc As PartDocument, ByVal myLayerName As String) As Boolean

        If oSheetMetalCompDef.HasFlatPattern = True Then
            Dim oFlatPatternFeatureDef As FlatPattern = oSheetMetalCompDef.FlatPattern
            ' The sheet thickness is both the default extent for each feature and the minimum
            ' extent a feature must reach before its edges are examined.
            Dim oSheetThickness As Double = oSheetMetalCompDef.Thickness.Value
            Dim oSheetMetalUOM As UnitsTypeEnum = FPdoc.UnitsOfMeasure.LengthUnits
            Dim oLinksAndCutout As EdgeCollection

            Dim oNewLayerName As String = Nothing
            Dim oExFeature As ExtrudeFeature = Nothing
            Dim oCutFeature As CutFeature = Nothing
            Dim oExtentDistance As Double

            oSheetMetalCompDef = FPdoc.ComponentDefinition

            Dim oFaceLayer As Face = oSheetMetalCompDef.FlatPattern.TopFace

            ' These outer-loop edges of the top face form the part's perimeter, and they are
            ' excluded from every layer group.
            Dim oOuterEdgeCollLayer As EdgeCollection
            oOuterEdgeCollLayer = IV.TransientObjects.CreateEdgeCollection

            For Each oEdgeLoop As EdgeLoop In oFaceLayer.EdgeLoops
                If oEdgeLoop.IsOuterEdgeLoop = True Then
                    For Each oEdge As Object In oEdgeLoop.Edges
                        oOuterEdgeCollLayer.Add(oEdge)
                    Next
                End If
            Next

            '-------this just find the end face of first pattern and /cut extent of the flange--------------
            For Each oFeature As PartFeature In CType(FPdoc.ComponentDefinition, SheetMetalComponentDefinition).Features
                If oFeature.Suppressed = False Then
                    If oFeature.HealthStatus <> HealthStatusEnum.kUnknownHealth Then
                        oNewLayerName = Nothing
                        oExFeature = Nothing
                        oCutFeature = Nothing
                        ' These values are reset for each feature so that a name or extent from
                        ' the previous feature cannot carry over. Pattern features never overwrite
                        ' the extent, so they always meet the thickness threshold.
                        oExtentDistance = oSheetThickness

                        Select Case oFeature.Type
                            Case ObjectTypeEnum.kExtrudeFeatureObject
                                oNewLayerName = oFeature.Name
                                oExFeature = CType(oFeature, ExtrudeFeature)

                                Try
                                    ' The extent is the Z span of the feature's range box. If
                                    ' reading that box throws, the feature is skipped entirely.
                                    oExtentDistance = oExFeature.RangeBox.MaxPoint.Z - oExFeature.RangeBox.MinPoint.Z

                                Catch ex As Exception
                                    Continue For
                                End Try

                            Case ObjectTypeEnum.kCutFeatureObject
                                oNewLayerName = oFeature.Name
                                oCutFeature = CType(oFeature, CutFeature)
                                Try
                                    oExtentDistance = oCutFeature.RangeBox.MaxPoint.Z - oCutFeature.RangeBox.MinPoint.Z

                                Catch ex As Exception
                                    Continue For
                                End Try

                            Case ObjectTypeEnum.kRectangularPatternFeatureObject
                                Dim oRectPatt As RectangularPatternFeature = CType(oFeature, RectangularPatternFeature)
                                Dim ofParentFeature As PartFeature = Nothing

                                ' Only the first parent that casts to a non-null PartFeature is
                                ' used, and only its type decides whether the pattern qualifies.
                                Dim oParentCount As Integer = oRectPatt.ParentFeatures.Count
                                For nParent As Integer = 1 To oParentCount
                                    Try
                                        ofParentFeature = CType(oRectPatt.ParentFeatures.Item(nParent), PartFeature)
                                        If ofParentFeature IsNot Nothing Then Exit For
                                    Catch ex As Exception
                                    End Try
                                Next

                                If ofParentFeature Is Nothing Then Continue For
                                If ofParentFeature.Type = ObjectTypeEnum.kCutFeatureObject Or ofParentFeature.Type = ObjectTypeEnum.kExtrudeFeatureObject Then
                                    oNewLayerName = oRectPatt.Name
                                End If
                            Case ObjectTypeEnum.kCircularPatternFeatureObject
                                Dim oCircPatt As CircularPatternFeature = CType(oFeature, CircularPatternFeature)
                                Dim ofParentFeature As PartFeature = Nothing

                                Dim oParentCount As Integer = oCircPatt.ParentFeatures.Count
                                For nParent As Integer = 1 To oParentCount
                                    Try
                                        ofParentFeature = CType(oCircPatt.ParentFeatures.Item(nParent), PartFeature)
                                        If ofParentFeature IsNot Nothing Then Exit For
                                    Catch ex As Exception
                                    End Try
                                Next

                                If ofParentFeature Is Nothing Then Continue For
                                If ofParentFeature.Type = ObjectTypeEnum.kCutFeatureObject Or ofParentFeature.Type = ObjectTypeEnum.kExtrudeFeatureObject Then
                                    oNewLayerName = oCircPatt.Name
                                End If

                            Case Else
                                Continue For

                        End Select

                        '-------GET OUTER EDGE BY this.oNewLayerName -------------------------------

                        If oExtentDistance >= oSheetThickness Then

                            oLinksAndCutout = IV.TransientObjects.CreateEdgeCollection


                            ' Only the first surface body of the flat pattern is searched. Faces
                            ' are matched to the feature by name rather than by object reference.
                            For Each oFace As Face In oFlatPatternFeatureDef.SurfaceBodies.Item(1).Faces
                                If oFace.CreatedByFeature.Name = oNewLayerName Then

                                    For Each oEdge As Edge In oFace.Edges

                                        ' Circular edges are never collected, so round holes do
                                        ' not join a layer group.
                                        If oEdge.GeometryType <> CurveTypeEnum.kCircleCurve Then
                                            Dim start As Double = oEdge.StartVertex.Point.Z

                                            Dim endPt As Double = oEdge.StopVertex.Point.Z

                                            ' Rounding to three decimals lets coordinates that
                                            ' differ only by tiny numeric noise compare as equal.
                                            start = Round(start, 3)
                                            endPt = Round(endPt, 3)

                                            If start = endPt Then

                                                ' Because start and end are already equal here, this
                                                ' test passes only when both are zero, since CBool
                                                ' of 0 is False. For example, 0.0004 and -0.0003
                                                ' both round to zero and are kept, while 0.1 and 0.1
                                                ' give True And True and are dropped.
                                                If (CBool(start) And CBool(endPt)) = False Then
                                                    If Not FindOuterEdge(oOuterEdgeCollLayer, oEdge) Then
                                                        oLinksAndCutout.Add(oEdge)
                                                    End If
                                                End If
                                            End If

                                        End If

                                    Next
                                End If
                            Next

                            ' A group is tagged only if it has at least three edges and every edge
                            ' is shorter than 6, as measured by FindEdgeLength.
                            If oLinksAndCutout.Count >= 3 Then
                                If FindEdgeLength(oLinksAndCutout) Then

                                    For Each oEdge As Edge In oLinksAndCutout
                                        ' An edge that fails to accept the attribute is silently
                                        ' skipped, and the remaining edges are still tagged.
                                        Try

                                            oEdge.AttributeSets.Add("FlatPatternAttributes").Add(("LayerName"), ValueTypeEnum.kStringType, myLayerName)

                                        Catch ex As Exception

                                        End Try
                                    Next
                                End If

                            End If
                        End If
                    End If
                End If
            Next
        End If

    End Function

    Public Sub DeleteLayerAttributeSet(ByVal oSheetMetalCompDef As SheetMetalComponentDefinition, FPdoc As PartDocument)

        If oSheetMetalCompDef.HasFlatPattern = True Then
            Dim oAtrS As AttributeSetsEnumerator
            ' The "*" attribute-name pattern matches any name, so this finds every set called
            ' FlatPatternAttributes anywhere in the document.
            oAtrS = FPdoc.AttributeManager.FindAttributeSets("FlatPatternAttributes", "*")


            For Each att As AttributeSet In oAtrS
                att.Delete()
            Next

            ' A failed save is swallowed, so the deletions stay in the open document without being
            ' written to disk.
            Try
                FPdoc.Save()
            Catch ex As Exception

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Returns True when the longest edge in the collection is under 6. Each edge's length is
    ''' measured along its curve between its parameter extents.
    ''' </summary>
    Public Function FindEdgeLength(oEdgeColl As EdgeCollection) As Boolean
        FindEdgeLength = False
        Dim oCurveEvaluator As CurveEvaluator
        Dim strtParam As Double
        Dim endParam As Double
        Dim lenAtParam As Double
        Dim edgeLengths As New List(Of Double)


        For Each oEdge As Edge In oEdgeColl
            oCurveEvaluator = oEdge.Evaluator
            ' If this call fails, strtParam and endParam keep the values from the previous edge,
            ' and the length is then measured over that stale range.
            Try
                oCurveEvaluator.GetParamExtents(strtParam, endParam)
            Catch ex As Exception
            End Try
            ' Assigning Nothing to a Double sets it to 0, so an edge whose length cannot be
            ' computed counts as length 0.
            lenAtParam = Nothing
            Try
                oCurveEvaluator.GetLengthAtParam(strtParam, endParam, lenAtParam)
            Catch ex As Exception
            End Try

            edgeLengths.Add(lenAtParam)

        Next

        ' Starting at Double.MinValue means an empty collection keeps that value and the function
        ' returns True.
        Dim longestLength As Double = Double.MinValue

        For Each edgeLength As Double In edgeLengths
            longestLength = Math.Max(longestLength, edgeLength)
        Next

        ' For example, lengths of 2.5, 4 and 5.9 give a maximum of 5.9 and return True. Adding a
        ' 6.0 edge makes the result False.
        If longestLength < 6 Then
            FindEdgeLength = True
        End If
    End Function

    Public Function FindOuterEdge(oOuterEdgeColl As EdgeCollection, oEdge As Edge) As Boolean
        FindOuterEdge = False

        For Each oOuterEdge As Edge In oOuterEdgeColl
            ' Is compares object references, so a match requires the exact same Edge object rather
            ' than geometrically equal edges.
            If oOuterEdge Is oEdge Then
                FindOuterEdge = True
                Exit Function
            End If
        Next
    End Function
#End Region

End Class
