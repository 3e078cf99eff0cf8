' Stand-in for Microsoft.Office.Interop.Excel.WorksheetFunction: MATCH, VLOOKUP, MIN, MAX and COUNTIF computed on the in-memory cells; not found raises a COMException as Excel does.
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Excel

    Public Class WorksheetFunction

        Private Shared Function Fail(fn As String) As COMException
            Return New COMException("Unable to get the " & fn & " property of the WorksheetFunction class", &H800A03EC)
        End Function

        ''' <summary>The values of a one-row or one-column range (or an array) in order, as (position, value); empty cells are left out.</summary>
        Private Shared Function Line(arg As Object, fn As String) As List(Of KeyValuePair(Of Integer, Object))
            Dim result As New List(Of KeyValuePair(Of Integer, Object))
            If TypeOf arg Is Range Then
                Dim r As Range = DirectCast(arg, Range)
                Dim vertical As Boolean = r.C1 = r.C2
                If Not vertical AndAlso r.R1 <> r.R2 Then Throw Fail(fn)
                Dim keys As List(Of Long) = r.StoredKeys()
                keys.Sort(Function(a, b) If(vertical, A1.KeyRow(a).CompareTo(A1.KeyRow(b)), A1.KeyCol(a).CompareTo(A1.KeyCol(b))))
                For Each k In keys
                    Dim v As Object = r.Sheet.Store(k).Value
                    If v Is Nothing Then Continue For
                    Dim pos As Integer = If(vertical, A1.KeyRow(k) - r.R1 + 1, A1.KeyCol(k) - r.C1 + 1)
                    result.Add(New KeyValuePair(Of Integer, Object)(pos, v))
                Next
            ElseIf TypeOf arg Is Array Then
                ' A two-dimensional array is walked element by element as if it were one line,
                ' whereas Excel's MATCH rejects an array that has more than one row and more than
                ' one column.
                Dim i As Integer = 0
                For Each v In DirectCast(arg, Array)
                    i += 1
                    If v IsNot Nothing Then result.Add(New KeyValuePair(Of Integer, Object)(i, A1.Normalize(v)))
                Next
            Else
                Throw Fail(fn)
            End If
            Return result
        End Function

        ''' <summary>MATCH: the 1-based position of Arg1 in a one-row or one-column range. Type 0: exact (wildcards for text);
        ''' 1 (default): the largest value not above Arg1 in ascending data; -1: the smallest value not below it in descending data.</summary>
        Public Function Match(Arg1 As Object, Arg2 As Object, Optional Arg3 As Object = Nothing) As Double
            Dim kind As Integer = If(A1.IsMissing(Arg3), 1, CInt(Arg3))
            Dim lookup As Object = Lookupable(Arg1)
            Dim items = Line(Arg2, "Match")
            If kind = 0 Then
                For Each kv In items
                    If A1.ExactMatch(lookup, kv.Value) Then Return kv.Key
                Next
                Throw Fail("Match")
            End If
            ' The approximate match scans from the start and stops at the first value past Arg1
            ' (VLookup does the same below). On unsorted data this can give a different position
            ' than Excel, which uses a binary search for approximate lookups.
            Dim found As Integer = 0
            For Each kv In items
                Dim c As Integer? = A1.Compare(kv.Value, lookup)
                If Not c.HasValue Then Continue For
                If kind > 0 Then
                    If c.Value <= 0 Then found = kv.Key Else Exit For
                Else
                    If c.Value >= 0 Then found = kv.Key Else Exit For
                End If
            Next
            If found = 0 Then Throw Fail("Match")
            Return found
        End Function

        ''' <summary>VLOOKUP: the value in column Arg3 of the table row whose first cell matches Arg1 (Arg4 False: exact, wildcards for text;
        ''' True/omitted: the last row not above Arg1 in ascending data). An empty result cell gives Nothing.</summary>
        Public Function VLookup(Arg1 As Object, Arg2 As Object, Arg3 As Object, Optional Arg4 As Object = Nothing) As Object
            Dim table As Range = TryCast(Arg2, Range)
            If table Is Nothing Then Throw Fail("VLookup")
            Dim col As Integer = CInt(Arg3)
            If col < 1 OrElse col > table.C2 - table.C1 + 1 Then Throw Fail("VLookup")
            Dim exact As Boolean = Not A1.IsMissing(Arg4) AndAlso Not CBool(Arg4)
            Dim lookup As Object = Lookupable(Arg1)
            Dim first As New Range(table.Sheet, table.R1, table.C1, table.R2, table.C1)
            Dim items = Line(first, "VLookup")
            Dim row As Integer = 0
            For Each kv In items
                If exact Then
                    If A1.ExactMatch(lookup, kv.Value) Then row = kv.Key : Exit For
                Else
                    Dim c As Integer? = A1.Compare(kv.Value, lookup)
                    If Not c.HasValue Then Continue For
                    If c.Value <= 0 Then row = kv.Key Else Exit For
                End If
            Next
            If row = 0 Then Throw Fail("VLookup")
            Return table.Sheet.GetValue(table.R1 + row - 1, table.C1 + col - 1)
        End Function

        Private Shared Function Lookupable(v As Object) As Object
            If TypeOf v Is Range Then v = DirectCast(v, Range).Value
            If v Is Nothing Then Return 0.0
            If A1.IsNumber(v) Then Return A1.ToNumber(v)
            Return v
        End Function

        ''' <summary>The numbers among the arguments: numbers (and dates) in ranges and arrays; numbers, dates and numeric text given directly.</summary>
        Private Shared Function Numbers(args As Object()) As List(Of Double)
            Dim result As New List(Of Double)
            For Each a In args
                If TypeOf a Is Range Then
                    Dim r As Range = DirectCast(a, Range)
                    For Each k In r.StoredKeys()
                        Dim v As Object = r.Sheet.Store(k).Value
                        If A1.IsNumber(v) Then result.Add(A1.ToNumber(v))
                    Next
                ElseIf TypeOf a Is Array Then
                    For Each v In DirectCast(a, Array)
                        If A1.IsNumber(v) Then result.Add(A1.ToNumber(v))
                    Next
                ElseIf A1.IsMissing(a) Then
                ElseIf A1.IsNumber(a) Then
                    result.Add(A1.ToNumber(a))
                ElseIf TypeOf a Is Boolean Then
                    result.Add(If(CBool(a), 1, 0))
                Else
                    Dim d As Object = A1.Normalize(a)
                    If Not A1.IsNumber(d) Then Throw Fail("Min")
                    result.Add(A1.ToNumber(d))
                End If
            Next
            Return result
        End Function

        ''' <summary>MIN: the smallest number (dates as serial numbers); 0 when there are none.</summary>
        Public Function Min(ParamArray Args As Object()) As Double
            Dim n = Numbers(Args)
            If n.Count = 0 Then Return 0
            Return n.Min()
        End Function

        Public Function Max(ParamArray Args As Object()) As Double
            Dim n = Numbers(Args)
            If n.Count = 0 Then Return 0
            Return n.Max()
        End Function

        ''' <summary>COUNTIF: the cells of the range meeting the criterion (a value, or text such as "&gt;5", "&lt;&gt;x", "ab*").</summary>
        Public Function CountIf(Arg1 As Object, Arg2 As Object) As Double
            Dim r As Range = TryCast(Arg1, Range)
            If r Is Nothing Then Throw Fail("CountIf")
            Dim op As String = "="
            Dim crit As Object = Arg2
            If TypeOf Arg2 Is Range Then crit = DirectCast(Arg2, Range).Value
            If TypeOf crit Is String Then
                Dim s As String = DirectCast(crit, String)
                For Each o In New String() {"<=", ">=", "<>", "<", ">", "="}
                    If s.StartsWith(o) Then op = o : s = s.Substring(o.Length) : Exit For
                Next
                crit = If(s = "", Nothing, A1.Normalize(s))
                If TypeOf crit Is String AndAlso crit IsNot Nothing Then crit = s
            ElseIf crit IsNot Nothing Then
                crit = A1.Normalize(crit)
            End If
            Dim count As Integer = 0
            If crit Is Nothing Then
                ' "" or "=": empty cells; "<>": non-empty cells.
                Dim filled As Integer = 0
                For Each k In r.StoredKeys()
                    If r.Sheet.Store(k).Value IsNot Nothing Then filled += 1
                Next
                Dim total As Long = CLng(r.R2 - r.R1 + 1) * (r.C2 - r.C1 + 1)
                Return If(op = "<>", filled, CDbl(total - filled))
            End If
            For Each k In r.StoredKeys()
                Dim v As Object = r.Sheet.Store(k).Value
                If v Is Nothing Then Continue For
                Dim ok As Boolean
                If op = "=" Then
                    ok = A1.ExactMatch(crit, v)
                ElseIf op = "<>" Then
                    ok = Not A1.ExactMatch(crit, v)
                Else
                    Dim c As Integer? = A1.Compare(v, crit)
                    If Not c.HasValue Then Continue For
                    Select Case op
                        Case "<" : ok = c.Value < 0
                        Case ">" : ok = c.Value > 0
                        Case "<=" : ok = c.Value <= 0
                        Case ">=" : ok = c.Value >= 0
                    End Select
                End If
                If ok Then count += 1
            Next
            If op = "<>" Then
                Dim total As Long = CLng(r.R2 - r.R1 + 1) * (r.C2 - r.C1 + 1)
                Dim filled As Integer = 0
                For Each k In r.StoredKeys()
                    If r.Sheet.Store(k).Value IsNot Nothing Then filled += 1
                Next
                Return CDbl(total - filled + count)
            End If
            Return count
        End Function
    End Class

End Namespace
