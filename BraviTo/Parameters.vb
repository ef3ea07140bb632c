' Checks a part document's flat-pattern extent parameters and one custom property, and can create
' or correct them. CreateParams first excludes every parameter of matching derived-part
' components. Then, for a document whose subtype matches the same ID, it converts the flat-pattern
' length and width to the document's length units and compares them with user parameters G_L and
' XB and with the Thickness parameter. The results go into instance fields exposed through the
' ParamsCount properties whether or not Change is set, so a call with Change False reports what a
' call with Change True would alter. With Change True it also edits the parameters and writes the
' Plaatuitslag setting into a document property.
Imports Inventor
Imports MatPropDXF
Imports System.Windows.Forms
''' <summary>
''' None of the flag fields is reset at the start of CreateParams, so a flag that a call does not
''' touch keeps its value from an earlier call.
''' </summary>
Public Class Parameters
    ''' <summary>
    ''' Read through ParamsCountT. Set to 1 when the Thickness parameter is not exposed as a
    ''' property, or is exposed with trailing zeros or the units string shown; this class never sets
    ''' it back to 0.
    ''' </summary>
    Private ParamsCount1 As Integer
    Property ParamsCountT() As Integer
        Get
            ParamsCountT = ParamsCount1
        End Get
        Set(ByVal Value As Integer)
            ParamsCount1 = Value
        End Set
    End Property
    ''' <summary>
    ''' Read through ParamsCountL. Set to 1 when G_L is missing or differs from the flat-pattern
    ''' length or precision, and 0 when both match.
    ''' </summary>
    Private ParamsCount2 As Integer
    Property ParamsCountL() As Integer
        Get
            ParamsCountL = ParamsCount2
        End Get
        Set(ByVal Value As Integer)
            ParamsCount2 = Value
        End Set
    End Property
    ''' <summary>
    ''' Read through ParamsCountW. Set to 1 when XB is missing or differs from the flat-pattern
    ''' width or precision, and 0 when both match.
    ''' </summary>
    Private ParamsCount4 As Integer
    Property ParamsCountW() As Integer
        Get
            ParamsCountW = ParamsCount4
        End Get
        Set(ByVal Value As Integer)
            ParamsCount4 = Value
        End Set
    End Property
    ''' <summary>
    ''' Read through ParamsCountP and set only when Change is True. It is 0 when the property was
    ''' overwritten because G_L or XB changed, and 1 when it was written because it was missing or
    ''' empty.
    ''' </summary>
    Private PropCount As Integer
    Property ParamsCountP() As Integer
        Get
            ParamsCountP = PropCount
        End Get
        Set(ByVal Value As Integer)
            PropCount = Value
        End Set
    End Property
    Private opropset_project1 As Inventor.PropertySet
    Private invProperty As Inventor.Property
    ''' <summary>
    ''' After iProp is assigned from the PlaatuitslagField setting, iP1.iProp2 gives the key of the
    ''' property set used below.
    ''' </summary>
    Private iP1 As New Properties
    ''' <summary>
    ''' CE forces the run even when the CreateExtends setting is off. Change turns the checks into
    ''' edits; without it only the flags are set. oDoc23 is cast to PartDocument, so any other
    ''' document type throws.
    ''' </summary>
    Public Sub CreateParams(oDoc23 As Document, Optional CE As Boolean = False, Optional Change As Boolean = False)
        ' The settings form saves from another loaded copy of this library: read what it saved.
        My.Settings.Reload()
        ' Nothing runs, and no flag is touched, unless the setting or CE asks for it.
        If My.MySettings.Default.CreateExtends = False And CE = False Then Exit Sub

        'remove all parameters of features
        If CType(oDoc23, PartDocument).ComponentDefinition.ReferenceComponents.DerivedPartComponents.Count > 0 Then
            For Each iPartComponent As DerivedPartComponent In CType(oDoc23, PartDocument).ComponentDefinition.ReferenceComponents.DerivedPartComponents

                If CType(iPartComponent.ReferencedDocumentDescriptor.ReferencedDocument, PartDocument).DocumentSubType.DocumentSubTypeID = "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}" Then
                    ' Failures on one component are swallowed, so the remaining components are
                    ' still processed.
                    Try
                        Dim iDer As DerivedPartDefinition = iPartComponent.Definition
                        If iPartComponent.Parameters.Count > 1 Then
                            For i = 1 To iDer.Parameters.Count
                                iDer.Parameters(i).IncludeEntity = False
                            Next
                            iPartComponent.Definition = iDer
                        End If
                    Catch ex As Exception
                    End Try
                End If
            Next
        End If


        Dim oCompDef As ComponentDefinition = CType(oDoc23, PartDocument).ComponentDefinition
        Dim SM_CompDef As SheetMetalComponentDefinition = Nothing
        Dim tmpLength As Double = 0
        Dim tmpWidth As Double = 0
        ' decim is passed straight to FormatNumber as the digit count. Settings 0, 1 and 2 map to
        ' one, two and three decimal places; any other value leaves uomPrecision at its default.
        Dim decim = My.MySettings.Default.ExtendsDisplayPrecision()
        Dim uomPrecision As CustomPropertyPrecisionEnum
        Select Case My.Settings.ExtendsDisplayPrecision
            Case 0
                uomPrecision = CustomPropertyPrecisionEnum.kOneDecimalPlacePrecision
            Case 1
                uomPrecision = CustomPropertyPrecisionEnum.kTwoDecimalPlacesPrecision
            Case 2
                uomPrecision = CustomPropertyPrecisionEnum.kThreeDecimalPlacesPrecision
        End Select


        ' TypeOf is False only when oCompDef is Nothing.
        If TypeOf oCompDef Is ComponentDefinition Then

            If oDoc23.DocumentSubType.DocumentSubTypeID = "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}" Then

                SM_CompDef = CType(oDoc23, PartDocument).ComponentDefinition
                Dim internalToUomFactor As Double
                Dim uom_ As Integer = oDoc23.UnitsOfMeasure.LengthUnits
                If SM_CompDef IsNot Nothing Then
                    ' Flat-pattern sizes come in Inventor's internal centimetres, so they are
                    ' scaled by 10 for millimetres and by 0.3937 for inches. For other units, or
                    ' with no flat pattern, the factor stays 0 and both sizes stay 0.
                    If SM_CompDef.HasFlatPattern Then
                        If oDoc23.UnitsOfMeasure.LengthUnits = UnitsTypeEnum.kMillimeterLengthUnits Then
                            uom_ = UnitsTypeEnum.kMillimeterLengthUnits
                            internalToUomFactor = 10
                        ElseIf oDoc23.UnitsOfMeasure.LengthUnits = UnitsTypeEnum.kInchLengthUnits Then
                            uom_ = UnitsTypeEnum.kInchLengthUnits
                            internalToUomFactor = 0.393700787401575
                        End If
                        ' Example: a length of 25.4 cm in a millimetre document with decim 1 gives
                        ' 254, then "254.0", then 254.
                        tmpLength = CType(FormatNumber(SM_CompDef.FlatPattern.Length * internalToUomFactor, decim), Double)
                        tmpWidth = CType(FormatNumber(SM_CompDef.FlatPattern.Width * internalToUomFactor, decim), Double)
                    End If
                End If



                Dim oParams As Inventor.Parameters = CType(oCompDef.Parameters, Inventor.Parameters)
                For Each oParam As Parameter In oParams

                    ' Matches either the English or the German name of the thickness parameter.
                    If oParam.Name = "Thickness" Or oParam.Name = "Stärke" Then

                        If oParam.ExposedAsProperty = True Then

                            ' When the parameter is already exposed, it counts as correct only if
                            ' both flags are off; this branch flags a mismatch but never edits it.
                            If oParam.CustomPropertyFormat.ShowTrailingZeros = False And oParam.CustomPropertyFormat.ShowUnitsString = False Then
                            Else
                                ParamsCount1 = 1
                            End If
                        Else
                            ' When the parameter is not exposed, it is flagged, and with Change it
                            ' is exposed with trailing zeros and units hidden.
                            ParamsCount1 = 1
                            If Change = True Then

                                oParam.ExposedAsProperty = True
                                oParam.CustomPropertyFormat.ShowTrailingZeros = False
                                oParam.CustomPropertyFormat.ShowUnitsString = False
                            End If
                        End If
                    End If
                Next

                Dim oUserParams As UserParameters = CType(oCompDef.Parameters.UserParameters, UserParameters)
                Dim bHasLength As Boolean
                Dim bHasWidth As Boolean
                If oUserParams.Count > 0 Then
                    For Each oParam2 As Parameter In oUserParams
                        Select Case oParam2.Name
                            Case "G_L"
                                bHasLength = True
                            Case "XB"
                                bHasWidth = True
                        End Select
                    Next
                End If

                ' A missing G_L is created with expression "0" in uom_, formatted, and then given
                ' tmpLength as its expression.
                If bHasLength = False Then
                    ParamsCount2 = 1
                    If Change = True Then
                        Dim oParam2 As Parameter
                        oParam2 = CType(oUserParams.AddByExpression("G_L", "0", uom_), Parameter)
                        oParam2.ExposedAsProperty = True
                        oParam2.Comment = "Flat Pattern Length"
                        oParam2.CustomPropertyFormat.ShowTrailingZeros = True
                        oParam2.CustomPropertyFormat.Precision = uomPrecision
                        oParam2.CustomPropertyFormat.ShowUnitsString = False
                        oParam2.Expression = CType(tmpLength, String)
                    End If
                Else
                    'checking GL decimal places
                    If ((tmpLength.ToString = Convert.ToDecimal(oUserParams("G_L").Value * internalToUomFactor).ToString("0.####")) And (uomPrecision = oUserParams("G_L").CustomPropertyFormat.Precision)) Then
                        ParamsCount2 = 0
                    Else
                        ParamsCount2 = 1
                        If Change = True Then
                            ' The units of the parameter and of its property format are set before
                            ' the expression, so the new number is read in uom_.
                            oUserParams("G_L").Units = uom_
                            oUserParams("G_L").CustomPropertyFormat.Units = uom_
                            oUserParams("G_L").CustomPropertyFormat.ShowTrailingZeros = True
                            oUserParams("G_L").CustomPropertyFormat.Precision = uomPrecision
                            oUserParams("G_L").CustomPropertyFormat.ShowUnitsString = False
                            oUserParams("G_L").Expression = CType(tmpLength, String)
                        End If
                    End If
                End If

                ' XB follows the same create-or-compare steps as G_L, using the flat-pattern
                ' width.
                If bHasWidth = False Then
                    ParamsCount4 = 1
                    If Change = True Then
                        Dim oParam2 As Parameter
                        oParam2 = CType(oUserParams.AddByExpression("XB", "0", uom_), Parameter)
                        oParam2.ExposedAsProperty = True
                        oParam2.Comment = "Flat Pattern Width"
                        oParam2.CustomPropertyFormat.ShowTrailingZeros = True
                        oParam2.CustomPropertyFormat.Precision = uomPrecision
                        oParam2.CustomPropertyFormat.ShowUnitsString = False
                        oParam2.Expression = CType(tmpWidth, String)
                    End If
                Else
                    'checking XB decimal places
                    If ((tmpWidth.ToString = Convert.ToDecimal(oUserParams("XB").Value * internalToUomFactor).ToString("0.####")) And (uomPrecision = oUserParams("XB").CustomPropertyFormat.Precision)) Then
                        ParamsCount4 = 0
                    Else
                        ParamsCount4 = 1
                        If Change = True Then
                            oUserParams("XB").Units = uom_
                            oUserParams("XB").CustomPropertyFormat.Units = uom_
                            oUserParams("XB").CustomPropertyFormat.ShowTrailingZeros = True
                            oUserParams("XB").CustomPropertyFormat.Precision = uomPrecision
                            oUserParams("XB").CustomPropertyFormat.ShowUnitsString = False
                            oUserParams("XB").Expression = CType(tmpWidth, String)
                        End If
                    End If
                End If

                If Change = True Then

                    ' The property is written only in Change mode.
                    iP1.iProp = My.Settings.PlaatuitslagField
                    opropset_project1 = oDoc23.PropertySets.Item(iP1.iProp2)

                    ' For this set ID the property may not exist yet, so Add is tried first. If
                    ' Add throws, the existing property is overwritten instead.
                    If iP1.iProp2 = "{D5CDD505-2E9C-101B-9397-08002B2CF9AE}" Then

                        If ParamsCount2 > 0 Or ParamsCount4 > 0 Then
                            PropCount = 0
                            Try
                                invProperty = opropset_project1.Add(My.Settings.Plaatuitslag, My.Settings.PlaatuitslagField)
                            Catch ex As Exception

                                opropset_project1.Item(My.Settings.PlaatuitslagField).Value = My.Settings.Plaatuitslag
                            End Try
                        Else
                            ' With nothing changed, a failed read means the property is missing,
                            ' so it is added and PropCount becomes 1.
                            Try
                                Dim strvalue As String = CType(opropset_project1.Item(My.Settings.PlaatuitslagField).Value, String)
                            Catch ex As Exception
                                PropCount = 1
                                invProperty = opropset_project1.Add(My.Settings.Plaatuitslag, My.Settings.PlaatuitslagField)
                            End Try
                        End If
                    Else

                        ' For any other set, the property is read through Item without a fallback.
                        ' It is overwritten after a change, and otherwise filled only when its
                        ' value is empty.
                        If ParamsCount2 > 0 Or ParamsCount4 > 0 Then
                            PropCount = 0
                            opropset_project1.Item(My.Settings.PlaatuitslagField).Value = My.Settings.Plaatuitslag
                        Else
                            If opropset_project1.Item(My.Settings.PlaatuitslagField).Value = "" Then
                                PropCount = 1
                                opropset_project1.Item(My.Settings.PlaatuitslagField).Value = My.Settings.Plaatuitslag
                            End If
                        End If
                    End If
                End If

            End If

        End If


    End Sub

End Class
