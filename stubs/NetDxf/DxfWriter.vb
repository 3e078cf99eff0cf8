' Stand-in for netDxf (DXF writer library): writes a DxfDocument as an ASCII DXF file (AC1018 to AC1027) with
' the header, tables, blocks, entities and objects, with handles, that AutoCAD 2004 and later readers expect.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports netDxf.Entities
Imports netDxf.Header
Imports netDxf.Tables

Namespace Global.netDxf

    ''' <summary>
    ''' Writes a DxfDocument to disk as ASCII DXF only. Collect first gathers the line types, layers
    ''' and text styles by name, along with the drawing extents. Everything after the header is then
    ''' written, and the header is put in front, so that $HANDSEED follows the last handle given
    ''' out. Unlike netDxf, whose writer can also produce binary DXF and fills the CLASSES and
    ''' OBJECTS sections with class entries, layouts and dictionaries, this stub writes only the
    ''' sections and records below.
    ''' </summary>
    Friend Class DxfWriter
        Private ReadOnly _doc As DxfDocument
        Private ReadOnly _version As String
        Private ReadOnly _unicodeFile As Boolean ' AC1021 and later are UTF-8 files
        Private _out As StringBuilder
        Private _nextHandle As Integer = 1

        ' The table record of each name (DXF names ignore case); the first object met under a name is the one written.
        Private ReadOnly _layers As New Dictionary(Of String, Layer)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly _lineTypes As New Dictionary(Of String, LineType)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly _styles As New Dictionary(Of String, TextStyle)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly _entityHandles As New Dictionary(Of EntityObject, String)
        Private _modelSpaceRecord As String

        Private _minX As Double = Double.MaxValue, _minY As Double = Double.MaxValue, _minZ As Double = Double.MaxValue
        Private _maxX As Double = Double.MinValue, _maxY As Double = Double.MinValue, _maxZ As Double = Double.MinValue

        Public Sub New(doc As DxfDocument)
            _doc = doc
            _version = doc.DrawingVariables.VersionCode
            _unicodeFile = doc.DrawingVariables.AcadVer >= DxfVersion.AutoCad2007
        End Sub

        Public Sub Write(file As String)
            Collect()
            ' Everything after the header is written first, so that $HANDSEED can give the next free handle.
            _out = New StringBuilder()
            WriteClasses()
            WriteTables()
            WriteBlocks()
            WriteEntities()
            WriteObjects()
            G(0, "EOF")
            Dim body As String = _out.ToString()
            _out = New StringBuilder()
            WriteHeader()
            Dim text As String = _out.ToString() & body
            Dim encoding As Encoding = If(_unicodeFile, New UTF8Encoding(False), Encoding.ASCII)
            System.IO.File.WriteAllText(file, text, encoding)
        End Sub

#Region "collecting the tables"
        Private Sub Collect()
            AddLineType(LineType.ByBlock)
            AddLineType(LineType.ByLayer)
            AddLineType(LineType.Continuous)
            AddLayer(New Layer("0"))
            AddStyle(New TextStyle("Standard", "txt"))
            For Each e As EntityObject In _doc.Entities
                AddLayer(e.Layer)
                AddLineType(e.LineType)
                If TypeOf e Is Text Then AddStyle(DirectCast(e, Text).Style)
                For Each p As Vector3 In Points(e)
                    _minX = Math.Min(_minX, p.X) : _minY = Math.Min(_minY, p.Y) : _minZ = Math.Min(_minZ, p.Z)
                    _maxX = Math.Max(_maxX, p.X) : _maxY = Math.Max(_maxY, p.Y) : _maxZ = Math.Max(_maxZ, p.Z)
                Next
            Next
            If _minX > _maxX Then
                _minX = 0 : _minY = 0 : _minZ = 0 : _maxX = 0 : _maxY = 0 : _maxZ = 0
            End If
        End Sub

        Private Sub AddLayer(layer As Layer)
            If Not _layers.ContainsKey(layer.Name) Then _layers.Add(layer.Name, layer)
            AddLineType(layer.LineType)
        End Sub

        Private Sub AddLineType(lt As LineType)
            If Not _lineTypes.ContainsKey(lt.Name) Then _lineTypes.Add(lt.Name, lt)
        End Sub

        Private Sub AddStyle(style As TextStyle)
            If Not _styles.ContainsKey(style.Name) Then _styles.Add(style.Name, style)
        End Sub

        ''' <summary>The points that bound an entity, for the drawing extents.</summary>
        Private Shared Iterator Function Points(e As EntityObject) As IEnumerable(Of Vector3)
            Select Case True
                Case TypeOf e Is Line
                    Yield DirectCast(e, Line).StartPoint
                    Yield DirectCast(e, Line).EndPoint
                Case TypeOf e Is Circle
                    Dim c As Circle = DirectCast(e, Circle)
                    Yield New Vector3(c.Center.X - c.Radius, c.Center.Y - c.Radius, c.Center.Z)
                    Yield New Vector3(c.Center.X + c.Radius, c.Center.Y + c.Radius, c.Center.Z)
                Case TypeOf e Is Solid
                    Dim s As Solid = DirectCast(e, Solid)
                    For Each v As Vector2 In {s.FirstVertex, s.SecondVertex, s.ThirdVertex, s.FourthVertex}
                        Yield New Vector3(v.X, v.Y, 0)
                    Next
                Case TypeOf e Is Face3d
                    For Each v As Vector3 In DirectCast(e, Face3d).Vertexes
                        Yield v
                    Next
                Case TypeOf e Is LwPolyline
                    For Each v As LwPolylineVertex In DirectCast(e, LwPolyline).Vertexes
                        Yield New Vector3(v.X, v.Y, 0)
                    Next
                Case TypeOf e Is Text
                    Dim t As Text = DirectCast(e, Text)
                    Yield t.Position
                    Yield New Vector3(t.Position.X, t.Position.Y + t.Height, t.Position.Z)
                Case TypeOf e Is Hatch
                    For Each path As HatchBoundaryPath In DirectCast(e, Hatch).BoundaryPaths
                        For Each edge As EntityObject In path.Edges
                            For Each p As Vector3 In Points(edge)
                                Yield p
                            Next
                        Next
                    Next
            End Select
        End Function
#End Region

#Region "group codes"
        Private Function NewHandle() As String
            Dim h As String = _nextHandle.ToString("X")
            _nextHandle += 1
            Return h
        End Function

        Private Sub G(code As Integer, value As String)
            _out.Append(code.ToString(CultureInfo.InvariantCulture).PadLeft(3)).Append(vbCrLf)
            _out.Append(value).Append(vbCrLf)
        End Sub

        Private Sub G(code As Integer, value As Integer)
            G(code, value.ToString(CultureInfo.InvariantCulture))
        End Sub

        Private Sub G(code As Integer, value As Double)
            G(code, value.ToString("0.0###############", CultureInfo.InvariantCulture))
        End Sub

        ''' <summary>A string value: one line; outside a UTF-8 file, characters past ASCII as \U+XXXX.</summary>
        Private Sub S(code As Integer, value As String)
            Dim sb As New StringBuilder()
            For Each ch As Char In value
                If ch = vbCr OrElse ch = vbLf Then
                    sb.Append(" "c)
                ElseIf AscW(ch) > 126 AndAlso Not _unicodeFile Then
                    sb.Append("\U+").Append(AscW(ch).ToString("X4"))
                Else
                    sb.Append(ch)
                End If
            Next
            G(code, sb.ToString())
        End Sub

        Private Sub Point(code As Integer, x As Double, y As Double, z As Double)
            G(code, x) : G(code + 10, y) : G(code + 20, z)
        End Sub
#End Region

#Region "sections"
        Private Sub WriteHeader()
            G(0, "SECTION") : G(2, "HEADER")
            G(9, "$ACADVER") : G(1, _version)
            G(9, "$DWGCODEPAGE") : G(3, "ANSI_1252")
            G(9, "$INSBASE") : Point(10, 0, 0, 0)
            G(9, "$EXTMIN") : Point(10, _minX, _minY, _minZ)
            G(9, "$EXTMAX") : Point(10, _maxX, _maxY, _maxZ)
            G(9, "$LTSCALE") : G(40, 1.0)
            G(9, "$LWDISPLAY") : G(290, 1)
            G(9, "$HANDSEED") : G(5, _nextHandle.ToString("X"))
            G(0, "ENDSEC")
        End Sub

        ''' <summary>
        ''' In this stub the CLASSES section is always empty, while netDxf writes class entries here
        ''' for the object types it uses.
        ''' </summary>
        Private Sub WriteClasses()
            G(0, "SECTION") : G(2, "CLASSES") : G(0, "ENDSEC")
        End Sub

        Private Function BeginTable(name As String, count As Integer) As String
            Dim h As String = NewHandle()
            G(0, "TABLE") : G(2, name) : G(5, h) : G(330, "0")
            G(100, "AcDbSymbolTable") : G(70, count)
            Return h
        End Function

        Private Sub BeginRecord(kind As String, owner As String, subclass As String)
            G(0, kind) : G(5, NewHandle()) : G(330, owner)
            G(100, "AcDbSymbolTableRecord") : G(100, subclass)
        End Sub

        Private Sub WriteTables()
            G(0, "SECTION") : G(2, "TABLES")

            ' The active viewport shows the whole drawing.
            Dim owner As String = BeginTable("VPORT", 1)
            BeginRecord("VPORT", owner, "AcDbViewportTableRecord")
            Dim w As Double = Math.Max(_maxX - _minX, 1.0), h As Double = Math.Max(_maxY - _minY, 1.0)
            S(2, "*Active") : G(70, 0)
            G(10, 0.0) : G(20, 0.0) : G(11, 1.0) : G(21, 1.0)
            G(12, (_minX + _maxX) / 2) : G(22, (_minY + _maxY) / 2)
            G(13, 0.0) : G(23, 0.0) : G(14, 1.0) : G(24, 1.0) : G(15, 10.0) : G(25, 10.0)
            Point(16, 0, 0, 1) : Point(17, 0, 0, 0)
            G(40, h * 1.05) : G(41, w / h) : G(42, 50.0) : G(43, 0.0) : G(44, 0.0) : G(50, 0.0) : G(51, 0.0)
            G(71, 0) : G(72, 100) : G(73, 1) : G(74, 3) : G(75, 0) : G(76, 0) : G(77, 0) : G(78, 0)
            G(0, "ENDTAB")

            owner = BeginTable("LTYPE", _lineTypes.Count)
            For Each lt As LineType In _lineTypes.Values
                BeginRecord("LTYPE", owner, "AcDbLinetypeTableRecord")
                S(2, lt.Name) : G(70, 0) : S(3, lt.Description) : G(72, 65)
                G(73, lt.Segments.Length)
                Dim total As Double = 0
                For Each seg As Double In lt.Segments : total += Math.Abs(seg) : Next
                G(40, total)
                For Each seg As Double In lt.Segments
                    G(49, seg) : G(74, 0)
                Next
            Next
            G(0, "ENDTAB")

            owner = BeginTable("LAYER", _layers.Count)
            For Each layer As Layer In _layers.Values
                BeginRecord("LAYER", owner, "AcDbLayerTableRecord")
                S(2, layer.Name) : G(70, 0)
                G(62, CInt(layer.Color.Index))
                If layer.Color.TrueColor >= 0 Then G(420, layer.Color.TrueColor)
                S(6, layer.LineType.Name)
                G(370, CInt(layer.Lineweight.Value))
            Next
            G(0, "ENDTAB")

            owner = BeginTable("STYLE", _styles.Count)
            For Each style As TextStyle In _styles.Values
                BeginRecord("STYLE", owner, "AcDbTextStyleTableRecord")
                S(2, style.Name) : G(70, 0)
                G(40, 0.0) : G(41, 1.0) : G(50, 0.0) : G(71, 0) : G(42, 2.5)
                S(3, style.Font) : G(4, "")
            Next
            G(0, "ENDTAB")

            BeginTable("VIEW", 0) : G(0, "ENDTAB")
            BeginTable("UCS", 0) : G(0, "ENDTAB")

            owner = BeginTable("APPID", 1)
            BeginRecord("APPID", owner, "AcDbRegAppTableRecord")
            G(2, "ACAD") : G(70, 0)
            G(0, "ENDTAB")

            owner = BeginTable("DIMSTYLE", 1)
            G(100, "AcDbDimStyleTable")
            G(0, "DIMSTYLE") : G(105, NewHandle()) : G(330, owner)
            G(100, "AcDbSymbolTableRecord") : G(100, "AcDbDimStyleTableRecord")
            G(2, "Standard") : G(70, 0)
            G(0, "ENDTAB")

            owner = BeginTable("BLOCK_RECORD", 2)
            _modelSpaceRecord = WriteBlockRecord(owner, "*Model_Space")
            _paperSpaceRecord = WriteBlockRecord(owner, "*Paper_Space")
            G(0, "ENDTAB")

            G(0, "ENDSEC")
        End Sub

        Private _paperSpaceRecord As String

        Private Function WriteBlockRecord(owner As String, name As String) As String
            Dim h As String = NewHandle()
            G(0, "BLOCK_RECORD") : G(5, h) : G(330, owner)
            G(100, "AcDbSymbolTableRecord") : G(100, "AcDbBlockTableRecord")
            G(2, name)
            If _unicodeFile Then G(70, 0) : G(280, 1) : G(281, 0)
            Return h
        End Function

        Private Sub WriteBlocks()
            G(0, "SECTION") : G(2, "BLOCKS")
            WriteBlock(_modelSpaceRecord, "*Model_Space", False)
            WriteBlock(_paperSpaceRecord, "*Paper_Space", True)
            G(0, "ENDSEC")
        End Sub

        Private Sub WriteBlock(record As String, name As String, paperSpace As Boolean)
            G(0, "BLOCK") : G(5, NewHandle()) : G(330, record) : G(100, "AcDbEntity")
            If paperSpace Then G(67, 1)
            G(8, "0") : G(100, "AcDbBlockBegin") : G(2, name) : G(70, 0)
            Point(10, 0, 0, 0) : G(3, name) : G(1, "")
            G(0, "ENDBLK") : G(5, NewHandle()) : G(330, record) : G(100, "AcDbEntity")
            If paperSpace Then G(67, 1)
            G(8, "0") : G(100, "AcDbBlockEnd")
        End Sub

        Private Sub WriteEntities()
            ' Handles first, so that an associative hatch can point at its boundary entities.
            For Each e As EntityObject In _doc.Entities
                _entityHandles(e) = NewHandle()
            Next
            G(0, "SECTION") : G(2, "ENTITIES")
            For Each e As EntityObject In _doc.Entities
                WriteEntity(e)
            Next
            G(0, "ENDSEC")
        End Sub

        ''' <summary>
        ''' Here the OBJECTS section holds only the root dictionary and an empty ACAD_GROUP
        ''' dictionary, whereas netDxf also writes the layouts and the document's other named
        ''' dictionaries.
        ''' </summary>
        Private Sub WriteObjects()
            Dim root As String = NewHandle(), groups As String = NewHandle()
            G(0, "SECTION") : G(2, "OBJECTS")
            G(0, "DICTIONARY") : G(5, root) : G(330, "0") : G(100, "AcDbDictionary") : G(281, 1)
            G(3, "ACAD_GROUP") : G(350, groups)
            G(0, "DICTIONARY") : G(5, groups) : G(330, root) : G(100, "AcDbDictionary") : G(281, 1)
            G(0, "ENDSEC")
        End Sub
#End Region

#Region "entities"
        ''' <summary>
        ''' The groups every entity has. The layer table holds one record per name; an entity whose
        ''' own layer object of that name has another colour or lineweight than the record carries
        ''' its layer object's values itself, so it is drawn as the add-in set it.
        ''' </summary>
        Private Sub WriteCommon(e As EntityObject)
            G(0, e.DxfName) : G(5, _entityHandles(e)) : G(330, _modelSpaceRecord)
            G(100, "AcDbEntity")
            S(8, e.Layer.Name)
            Dim record As Layer = _layers(e.Layer.Name)
            If Not String.Equals(e.LineType.Name, "ByLayer", StringComparison.OrdinalIgnoreCase) Then S(6, _lineTypes(e.LineType.Name).Name)
            Dim color As AciColor = e.Color
            If color.IsByLayer AndAlso Not e.Layer.Color.SameAs(record.Color) Then color = e.Layer.Color
            If Not color.IsByLayer Then G(62, CInt(color.Index))
            Dim lw As Short = e.Lineweight.Value
            If lw = -1 AndAlso e.Layer.Lineweight.Value <> record.Lineweight.Value Then lw = e.Layer.Lineweight.Value
            If lw <> -1 Then G(370, CInt(lw))
            If e.LineTypeScale <> 1.0 Then G(48, e.LineTypeScale)
            If color.TrueColor >= 0 Then G(420, color.TrueColor)
        End Sub

        Private Sub WriteEntity(e As EntityObject)
            WriteCommon(e)
            Select Case True
                Case TypeOf e Is Line
                    Dim l As Line = DirectCast(e, Line)
                    G(100, "AcDbLine")
                    Point(10, l.StartPoint.X, l.StartPoint.Y, l.StartPoint.Z)
                    Point(11, l.EndPoint.X, l.EndPoint.Y, l.EndPoint.Z)
                Case TypeOf e Is Circle
                    Dim c As Circle = DirectCast(e, Circle)
                    G(100, "AcDbCircle")
                    Point(10, c.Center.X, c.Center.Y, c.Center.Z)
                    G(40, c.Radius)
                Case TypeOf e Is Solid
                    Dim s As Solid = DirectCast(e, Solid)
                    G(100, "AcDbTrace")
                    Point(10, s.FirstVertex.X, s.FirstVertex.Y, 0)
                    Point(11, s.SecondVertex.X, s.SecondVertex.Y, 0)
                    Point(12, s.ThirdVertex.X, s.ThirdVertex.Y, 0)
                    Point(13, s.FourthVertex.X, s.FourthVertex.Y, 0)
                Case TypeOf e Is Face3d
                    Dim f As Face3d = DirectCast(e, Face3d)
                    G(100, "AcDbFace")
                    For i As Integer = 0 To 3
                        Point(10 + i, f.Vertexes(i).X, f.Vertexes(i).Y, f.Vertexes(i).Z)
                    Next
                    G(70, 0)
                Case TypeOf e Is LwPolyline
                    Dim p As LwPolyline = DirectCast(e, LwPolyline)
                    G(100, "AcDbPolyline")
                    G(90, p.Vertexes.Count)
                    G(70, If(p.IsClosed, 1, 0))
                    For Each v As LwPolylineVertex In p.Vertexes
                        G(10, v.X) : G(20, v.Y)
                        If v.Bulge <> 0 Then G(42, v.Bulge)
                    Next
                Case TypeOf e Is Text
                    Dim t As Text = DirectCast(e, Text)
                    G(100, "AcDbText")
                    Point(10, t.Position.X, t.Position.Y, t.Position.Z)
                    G(40, t.Height)
                    S(1, t.Value)
                    S(7, _styles(t.Style.Name).Name)
                    ' Horizontal 0 (left); bottom-left also gives its vertical 1 and the alignment point, unset is baseline-left.
                    If t.Alignment = TextAlignment.BottomLeft Then
                        G(72, 0)
                        Point(11, t.Position.X, t.Position.Y, t.Position.Z)
                        G(100, "AcDbText")
                        G(73, 1)
                    Else
                        G(100, "AcDbText")
                    End If
                Case TypeOf e Is Hatch
                    WriteHatch(DirectCast(e, Hatch))
            End Select
        End Sub

        Private Sub WriteHatch(hatch As Hatch)
            Dim pat As HatchPattern = hatch.Pattern
            G(100, "AcDbHatch")
            Point(10, 0, 0, 0)
            Point(210, 0, 0, 1)
            S(2, pat.Name)
            G(70, 0) ' pattern fill, not solid
            G(71, If(hatch.Associative, 1, 0))
            G(91, hatch.BoundaryPaths.Count)
            For i As Integer = 0 To hatch.BoundaryPaths.Count - 1
                ' Each path is one polyline; the first is the outer boundary.
                Dim poly As LwPolyline = DirectCast(hatch.BoundaryPaths(i).Edges(0), LwPolyline)
                Dim hasBulge As Boolean = poly.Vertexes.Exists(Function(v) v.Bulge <> 0)
                G(92, If(i = 0, 3, 2))
                G(72, If(hasBulge, 1, 0))
                G(73, If(poly.IsClosed, 1, 0))
                G(93, poly.Vertexes.Count)
                For Each v As LwPolylineVertex In poly.Vertexes
                    G(10, v.X) : G(20, v.Y)
                    If hasBulge Then G(42, v.Bulge)
                Next
                Dim sources As New List(Of String)
                If hatch.Associative Then
                    For Each edge As EntityObject In hatch.BoundaryPaths(i).Edges
                        If _entityHandles.ContainsKey(edge) Then sources.Add(_entityHandles(edge))
                    Next
                End If
                G(97, sources.Count)
                For Each sh As String In sources : G(330, sh) : Next
            Next
            G(75, 0) ' odd parity
            G(76, 1) ' predefined pattern
            G(52, pat.Angle)
            G(41, pat.Scale)
            G(77, 0)
            G(78, pat.Lines.Length)
            Dim turn As Double = pat.Angle * Math.PI / 180.0
            For Each family As Double() In pat.Lines
                Dim angle As Double = family(0) + pat.Angle
                Dim a As Double = angle * Math.PI / 180.0
                G(53, angle)
                ' The base point turns with the pattern; the offset is given along and across the
                ' family's own lines, so it turns with the family's full angle.
                G(43, (family(1) * Math.Cos(turn) - family(2) * Math.Sin(turn)) * pat.Scale)
                G(44, (family(1) * Math.Sin(turn) + family(2) * Math.Cos(turn)) * pat.Scale)
                G(45, (family(3) * Math.Cos(a) - family(4) * Math.Sin(a)) * pat.Scale)
                G(46, (family(3) * Math.Sin(a) + family(4) * Math.Cos(a)) * pat.Scale)
                G(79, family.Length - 5)
                For k As Integer = 5 To family.Length - 1
                    G(49, family(k) * pat.Scale)
                Next
            Next
            G(98, 1)
            G(10, 0.0) : G(20, 0.0)
        End Sub
#End Region

    End Class

End Namespace
