Imports EldevoLib.DXFlib

''' <summary>
''' A flat-pattern DXF read, changed the way DXFPostProcessor changes it, written and read back.
''' </summary>
Public Class DXFlibTests

    ''' <summary>
    ''' Pipe-separated DXF group-code/value pairs that follow each test's header: a LAYER table
    ''' holding layer 0 and 1-NOTUSED, an empty STYLE table, then a colour-3 CIRCLE on layer 0 and a
    ''' LINE on 1-NOTUSED.
    ''' </summary>
    Const Tables As String = "  0|SECTION|  2|TABLES|  0|TABLE|  2|LAYER| 70|     2|" &
        "  0|LAYER|  2|0| 70|     0| 62|     7|  6|CONTINUOUS|  0|LAYER|  2|1-NOTUSED| 70|     0| 62|     1|  6|CONTINUOUS|  0|ENDTAB|" &
        "  0|TABLE|  2|STYLE| 70|     0|  0|ENDTAB|  0|ENDSEC|" &
        "  0|SECTION|  2|ENTITIES|  0|CIRCLE|  8|0| 62|     3| 10|10.0| 20|20.0| 30|0.0| 40|2.5|" &
        "  0|LINE|  8|1-NOTUSED| 10|0.0| 20|0.0| 30|0.0| 11|5.0| 21|0.0| 31|0.0|  0|ENDSEC|  0|EOF"

    Private Function WriteSample(ByVal header As String) As String
        Dim f As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".dxf")
        ' Splitting on '|' writes one item per line, so code and value lines alternate as the
        ' ASCII DXF layout needs, and the padded codes keep their spaces.
        IO.File.WriteAllLines(f, (header & Tables).Split("|"c))
        Return f
    End Function

    ''' <summary>The index callers pass: the line before the ENDSEC of ENTITIES.</summary>
    Private Function BeforeEndsec(ByVal lines As ArrayList) As Integer
        ' Searching for ENDSEC from the ENTITIES index skips the HEADER and TABLES ENDSECs, and
        ' minus one points at the "  0" code line, so inserts land before that pair and keep pairs
        ' aligned.
        Return lines.IndexOf("ENDSEC", lines.IndexOf("ENTITIES")) - 1
    End Function

    <Fact>
    Public Sub ReadChangeWriteR12()
        Dim f As String = WriteSample("  0|SECTION|  2|HEADER|  9|$ACADVER|  1|AC1009|  0|ENDSEC|")
        Dim lines As ArrayList = ReadDXF(f)
        Assert.Equal("R12", DXFversion(lines))
        lines = NewLayer(lines, "MARK", "")
        lines = NewLayer(lines, "HOLES", "1")
        lines = NewLayer(lines, "holes", "5")
        lines = ChangeColorOfHoles(lines, "HOLES")
        ' BeforeEndsec is recomputed on every call because each earlier insert moves the end of
        ' ENTITIES; the assertions show 5.0 written as "5" and a new monotxt STYLE record.
        lines = insertProps(lines, "Material = S235", "Text", 5.0, -3.5, 2.5, 5, 0, "monotxt", BeforeEndsec(lines))
        ' The marker is a cross of two LINEs one unit each side of the centre: 9 to 11 at y 20,
        ' then x 10 from y 19.
        lines = MatpropLib.DXFlib.insertHoleMarker(lines, "10.0", "20.0", "HOLES", BeforeEndsec(lines))
        lines = MatpropLib.DXFlib.insertPoint(lines, "10.0", "20.0", "HOLES", BeforeEndsec(lines))
        lines = MatpropLib.DXFlib.DeleteLayer(lines, "1-NOTUSED")
        WriteDXF(lines, f)

        Dim back As ArrayList = ReadDXF(f)
        Dim text As String = String.Join("|", back.ToArray())
        Assert.Contains("ENDTAB|  0|TABLE|  2|STYLE| 70|     0|  0|STYLE|  2|monotxt|", text)
        Assert.Contains("CONTINUOUS|  0|LAYER|  2|HOLES| 70|     0| 62|     1|  6|CONTINUOUS|  0|ENDTAB", text)
        Assert.Contains("|MARK| 70|     0| 62|     7|", text)
        Assert.DoesNotContain("|holes|", text)
        Assert.DoesNotContain("1-NOTUSED", text)
        Assert.Contains("  0|CIRCLE|  8|HOLES| 10|10.0", text)
        Assert.Contains("  0|TEXT|  8|Text| 10|5| 20|-3.5| 30|0.0| 40|2.5|  1|Material = S235| 50|0|  7|monotxt| 72|     1| 11|5| 21|-3.5", text)
        Assert.Contains("  0|LINE|  8|HOLES| 10|9| 20|20| 30|0.0| 11|11| 21|20| 31|0.0|  0|LINE|  8|HOLES| 10|10| 20|19|", text)
        Assert.EndsWith("  0|POINT|  8|HOLES| 10|10.0| 20|20.0| 30|0.0|  0|ENDSEC|  0|EOF", text)
        ' After all inserts and deletes, every even index must still be an integer group code, so
        ' no pair was split.
        For i As Integer = 0 To back.Count - 1 Step 2
            Assert.True(Integer.TryParse(CStr(back(i)), Nothing), "group code at " & i)
        Next
    End Sub

    ''' <summary>From R13 on new records take handles from $HANDSEED and carry subclass markers.</summary>
    <Fact>
    Public Sub HandlesFromR2000()
        Dim f As String = WriteSample("  0|SECTION|  2|HEADER|  9|$ACADVER|  1|AC1015|  9|$HANDSEED|  5|2F|  0|ENDSEC|")
        Dim lines As ArrayList = ReadDXF(f)
        Assert.Equal("2000", DXFversion(lines))
        lines = NewLayer(lines, "Text", "2")
        lines = insertProps(lines, "A", "Text", 1.0, 1.0, 2.5, "0", 0, Nothing, BeforeEndsec(lines))
        Dim text As String = String.Join("|", lines.ToArray())
        ' The layer takes the seed 2F, the TEXT the next handle 30, and the seed moves on to 31.
        Assert.Contains("  0|LAYER|  5|2F|100|AcDbSymbolTableRecord|100|AcDbLayerTableRecord|  2|Text|", text)
        Assert.Contains("  0|TEXT|  5|30|100|AcDbEntity|  8|Text|100|AcDbText| 10|1|", text)
        Assert.Contains("  1|A| 50|0|100|AcDbText|  0|ENDSEC", text)
        Assert.Contains("$HANDSEED|  5|31|", text)
    End Sub

End Class
