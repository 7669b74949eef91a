' Stand-in for DevExpress XPO criteria (DevExpress.Data.Filtering): parses the criteria texts the
' program holds and evaluates them against objects in memory. ToString gives the text back for what
' the program prints (its export criteria: And, comparisons, properties, text and numbers).
Imports System.Globalization
Imports System.Reflection
Imports DevExpress.Xpo

Namespace DevExpress.Data.Filtering

    ''' <summary>
    ''' There are only four operators here, numbered 0 to 3 so that BinaryOperator.ToString can
    ''' index its symbol array by them. XPO's enumeration also has Greater, Less, Like and others,
    ''' and gives LessOrEqual and GreaterOrEqual different numbers.
    ''' </summary>
    Public Enum BinaryOperatorType
        Equal
        NotEqual
        LessOrEqual
        GreaterOrEqual
    End Enum

    Public MustInherit Class CriteriaOperator

        ''' <summary>Each ? in the text takes the next of the parameters. An empty text gives Nothing.</summary>
        Public Shared Function Parse(criteria As String, ParamArray parameters As Object()) As CriteriaOperator
            If String.IsNullOrWhiteSpace(criteria) Then Return Nothing
            Return New CriteriaParser(criteria, parameters).ParseAll()
        End Function

        Friend MustOverride Function Evaluate(obj As Object) As Object

        Friend Function Fit(obj As Object) As Boolean
            Dim result = Evaluate(obj)
            Return TypeOf result Is Boolean AndAlso CBool(result)
        End Function
    End Class

    Public Class OperandProperty
        Inherits CriteriaOperator
        Public ReadOnly PropertyName As String

        Public Sub New(propertyName As String)
            Me.PropertyName = propertyName
        End Sub

        Friend Overrides Function Evaluate(obj As Object) As Object
            Return ObjectPath.GetValue(obj, PropertyName)
        End Function

        Public Overrides Function ToString() As String
            Return "[" & PropertyName & "]"
        End Function
    End Class

    Public Class OperandValue
        Inherits CriteriaOperator
        Public ReadOnly Value As Object

        Public Sub New(value As Object)
            Me.Value = value
        End Sub

        Friend Overrides Function Evaluate(obj As Object) As Object
            Return Value
        End Function

        Public Overrides Function ToString() As String
            If TypeOf Value Is String Then Return "'" & CStr(Value).Replace("'", "''") & "'"
            Return Convert.ToString(Value, CultureInfo.InvariantCulture)
        End Function
    End Class

    Public Class BinaryOperator
        Inherits CriteriaOperator
        Private ReadOnly _left, _right As CriteriaOperator
        Private ReadOnly _type As BinaryOperatorType

        Public Sub New(leftOperand As CriteriaOperator, rightOperand As CriteriaOperator, type As BinaryOperatorType)
            _left = leftOperand
            _right = rightOperand
            _type = type
        End Sub

        Public Sub New(propertyName As String, value As Object, type As BinaryOperatorType)
            Me.New(New OperandProperty(propertyName), New OperandValue(value), type)
        End Sub

        Friend Overrides Function Evaluate(obj As Object) As Object
            Dim a = _left.Evaluate(obj)
            Dim b = _right.Evaluate(obj)
            Dim order As Integer
            Dim comparable = ValueCompare.TryCompare(a, b, order)
            Select Case _type
                Case BinaryOperatorType.Equal : Return comparable AndAlso order = 0
                Case BinaryOperatorType.NotEqual : Return Not (comparable AndAlso order = 0)
                Case BinaryOperatorType.GreaterOrEqual : Return comparable AndAlso a IsNot Nothing AndAlso b IsNot Nothing AndAlso order >= 0
                Case Else : Return comparable AndAlso a IsNot Nothing AndAlso b IsNot Nothing AndAlso order <= 0
            End Select
        End Function

        Public Overrides Function ToString() As String
            Dim symbols = {"=", "<>", "<=", ">="}
            Return _left.ToString() & " " & symbols(_type) & " " & _right.ToString()
        End Function
    End Class

    ''' <summary>And / Or over several operands.</summary>
    Friend Class GroupOperator
        Inherits CriteriaOperator
        ''' <summary>
        ''' This type is Friend here and uses a Boolean to choose And over Or. XPO's GroupOperator
        ''' is public and takes a GroupOperatorType, so program code cannot build one and only gets
        ''' it back from Parse.
        ''' </summary>
        Public ReadOnly IsAnd As Boolean
        Public ReadOnly Operands As New List(Of CriteriaOperator)

        Public Sub New(isAnd As Boolean, first As CriteriaOperator)
            Me.IsAnd = isAnd
            Operands.Add(first)
        End Sub

        Friend Overrides Function Evaluate(obj As Object) As Object
            If IsAnd Then Return Operands.All(Function(o) o.Fit(obj))
            Return Operands.Any(Function(o) o.Fit(obj))
        End Function

        Public Overrides Function ToString() As String
            Return "(" & String.Join(If(IsAnd, " And ", " Or "), Operands) & ")"
        End Function
    End Class

    ''' <summary>Not, and Is Null.</summary>
    Friend Class UnaryOperator
        Inherits CriteriaOperator
        ''' <summary>
        ''' This type is Friend here and uses a Boolean to choose Is Null over Not. XPO's public
        ''' UnaryOperator takes a UnaryOperatorType, which also has Minus, Plus and BitwiseNot.
        ''' </summary>
        Public ReadOnly IsNull As Boolean
        Public ReadOnly Operand As CriteriaOperator

        Public Sub New(isNull As Boolean, operand As CriteriaOperator)
            Me.IsNull = isNull
            Me.Operand = operand
        End Sub

        Friend Overrides Function Evaluate(obj As Object) As Object
            If IsNull Then Return Operand.Evaluate(obj) Is Nothing
            Return Not Operand.Fit(obj)
        End Function
    End Class

    Friend Class InOperator
        Inherits CriteriaOperator
        ''' <summary>
        ''' This type is Friend here, while XPO's InOperator is public, so an In list can only come
        ''' from Parse.
        ''' </summary>
        Public ReadOnly Left As CriteriaOperator
        Public ReadOnly Values As New List(Of CriteriaOperator)

        Public Sub New(left As CriteriaOperator)
            Me.Left = left
        End Sub

        Friend Overrides Function Evaluate(obj As Object) As Object
            Dim a = Left.Evaluate(obj)
            Dim order As Integer
            Return Values.Any(Function(v) ValueCompare.TryCompare(a, v.Evaluate(obj), order) AndAlso order = 0)
        End Function
    End Class

    ''' <summary>[Collection][condition] (some element fits); with no collection, Count() of the queried objects (see Session.Evaluate).</summary>
    Friend Class AggregateOperand
        Inherits CriteriaOperator
        Public ReadOnly CollectionProperty As String
        Public ReadOnly Condition As CriteriaOperator

        Public Sub New(collectionProperty As String, condition As CriteriaOperator)
            Me.CollectionProperty = collectionProperty
            Me.Condition = condition
        End Sub

        Friend Overrides Function Evaluate(obj As Object) As Object
            Dim items = TryCast(ObjectPath.GetValue(obj, CollectionProperty), IEnumerable)
            Return items IsNot Nothing AndAlso items.Cast(Of Object)().Any(Function(o) Condition.Fit(o))
        End Function
    End Class

    Friend NotInheritable Class ValueCompare

        ''' <summary>Persistent objects compare by key, characters as one-letter strings.</summary>
        Public Shared Function Normalize(value As Object) As Object
            If TypeOf value Is XPBaseObject Then Return CType(value, XPBaseObject).Key
            If TypeOf value Is Char Then Return CStr(value)
            Return value
        End Function

        Private Shared Function IsNumber(value As Object) As Boolean
            Select Case Type.GetTypeCode(value.GetType())
                Case TypeCode.SByte, TypeCode.Byte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32,
                     TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                    Return True
            End Select
            Return False
        End Function

        ''' <summary>
        ''' False when the two values cannot be compared (a Guid and a number, say). Nothing is equal
        ''' only to Nothing and sorts first. Text compares without regard to case, as Access does.
        ''' </summary>
        Public Shared Function TryCompare(a As Object, b As Object, ByRef result As Integer) As Boolean
            a = Normalize(a)
            b = Normalize(b)
            If a Is Nothing OrElse b Is Nothing Then
                result = If(a Is Nothing, If(b Is Nothing, 0, -1), 1)
                Return True
            End If
            If IsNumber(a) AndAlso IsNumber(b) Then
                result = Convert.ToDouble(a).CompareTo(Convert.ToDouble(b))
                Return True
            End If
            If TypeOf a Is String AndAlso TypeOf b Is String Then
                result = String.Compare(CStr(a), CStr(b), StringComparison.OrdinalIgnoreCase)
                Return True
            End If
            If a.GetType() Is b.GetType() AndAlso TypeOf a Is IComparable Then
                result = CType(a, IComparable).CompareTo(b)
                Return True
            End If
            Return False
        End Function

        ''' <summary>Order for sorting: values that cannot be compared go by their text.</summary>
        Public Shared Function Compare(a As Object, b As Object) As Integer
            Dim result As Integer
            If TryCompare(a, b, result) Then Return result
            Return String.Compare(Convert.ToString(a, CultureInfo.InvariantCulture), Convert.ToString(b, CultureInfo.InvariantCulture), StringComparison.Ordinal)
        End Function
    End Class

    ''' <summary>
    ''' Reads a property path on an object: "LastName", "Patient.LastName", "[Patient.LastName]",
    ''' "This", "Patient!" (the referenced object) and "Patient!Key" (its key). GCRecord, the deletion
    ''' mark of a stored object, reads as Nothing for objects that are not deleted.
    ''' </summary>
    Friend NotInheritable Class ObjectPath
        Private Shared ReadOnly Properties As New Dictionary(Of String, PropertyInfo)

        Public Shared Function Clean(path As String) As String
            Return path.Replace("[", "").Replace("]", "").Trim()
        End Function

        Public Shared Function GetValue(obj As Object, path As String) As Object
            Dim current = obj
            For Each part In Clean(path).Split("."c)
                If current Is Nothing Then Return Nothing
                Dim wantKey = part.EndsWith("!Key", StringComparison.OrdinalIgnoreCase)
                part = If(wantKey, part.Substring(0, part.Length - 4), part.TrimEnd("!"c))
                If part.Equals("This", StringComparison.OrdinalIgnoreCase) Then Continue For
                If part.Equals("GCRecord", StringComparison.OrdinalIgnoreCase) AndAlso TypeOf current Is XPBaseObject Then
                    current = If(CType(current, XPBaseObject).IsDeleted, CObj(1), Nothing)
                    Continue For
                End If
                current = FindProperty(current.GetType(), part).GetValue(current, Nothing)
                If wantKey AndAlso current IsNot Nothing Then current = ValueCompare.Normalize(current)
            Next
            Return current
        End Function

        ''' <summary>Sets a property by name, converting the value to its type; Nothing or DBNull clears it.</summary>
        Public Shared Sub SetValue(obj As Object, name As String, value As Object)
            Dim p = FindProperty(obj.GetType(), name)
            If value Is Nothing OrElse TypeOf value Is DBNull Then
                p.SetValue(obj, Nothing, Nothing)
            Else
                p.SetValue(obj, CTypeDynamic(value, p.PropertyType), Nothing)
            End If
        End Sub

        ''' <summary>The type a path reads, or Object where it cannot be told.</summary>
        Public Shared Function GetPathType(type As Type, path As String) As Type
            For Each part In Clean(path).Split("."c)
                If part.EndsWith("!Key", StringComparison.OrdinalIgnoreCase) Then Return GetType(Integer)
                part = part.TrimEnd("!"c)
                If part.Equals("This", StringComparison.OrdinalIgnoreCase) Then Continue For
                Dim p = FindProperty(type, part, False)
                If p Is Nothing Then Return GetType(Object)
                type = p.PropertyType
            Next
            Return type
        End Function

        Public Shared Function FindProperty(type As Type, name As String, Optional required As Boolean = True) As PropertyInfo
            Dim key = type.AssemblyQualifiedName & "|" & name.ToUpperInvariant()
            Dim p As PropertyInfo = Nothing
            SyncLock Properties
                If Not Properties.TryGetValue(key, p) Then
                    p = type.GetProperties(BindingFlags.Public Or BindingFlags.Instance).FirstOrDefault(
                        Function(x) x.GetIndexParameters().Length = 0 AndAlso x.Name.Equals(name, StringComparison.OrdinalIgnoreCase))
                    Properties(key) = p
                End If
            End SyncLock
            If p Is Nothing AndAlso required Then Throw New ArgumentException("The property " & name & " does not exist on " & type.Name & ".")
            Return p
        End Function
    End Class

    ''' <summary>Recursive descent over the criteria the program uses: Or, And, Not, comparisons, Is Null, In, operands.</summary>
    Friend Class CriteriaParser
        Private ReadOnly _text As String
        Private ReadOnly _parameters As Object()
        Private _pos As Integer
        Private _nextParameter As Integer

        Public Sub New(text As String, parameters As Object())
            _text = text
            _parameters = If(parameters, New Object() {})
        End Sub

        Public Function ParseAll() As CriteriaOperator
            Dim result = ParseOr()
            SkipSpaces()
            If _pos < _text.Length Then Throw Failure("unexpected text")
            Return result
        End Function

        Private Function Failure(what As String) As Exception
            Return New FormatException("Criteria '" & _text & "': " & what & " at position " & _pos & ".")
        End Function

        Private Sub SkipSpaces()
            While _pos < _text.Length AndAlso Char.IsWhiteSpace(_text(_pos))
                _pos += 1
            End While
        End Sub

        Private Function Current() As Char
            SkipSpaces()
            Return If(_pos < _text.Length, _text(_pos), ChrW(0))
        End Function

        Private Shared Function IsNameChar(c As Char) As Boolean
            Return Char.IsLetterOrDigit(c) OrElse c = "_"c
        End Function

        Private Function Symbol(s As String) As Boolean
            SkipSpaces()
            If String.CompareOrdinal(_text, _pos, s, 0, s.Length) <> 0 Then Return False
            _pos += s.Length
            Return True
        End Function

        Private Function Keyword(word As String) As Boolean
            SkipSpaces()
            Dim after = _pos + word.Length
            If after > _text.Length OrElse String.Compare(_text, _pos, word, 0, word.Length, StringComparison.OrdinalIgnoreCase) <> 0 Then Return False
            If after < _text.Length AndAlso IsNameChar(_text(after)) Then Return False
            _pos = after
            Return True
        End Function

        Private Sub Expect(s As String)
            If Not Symbol(s) Then Throw Failure("'" & s & "' expected")
        End Sub

        Private Function ParseOr() As CriteriaOperator
            Dim left = ParseAnd()
            Dim group As GroupOperator = Nothing
            While Keyword("OR")
                If group Is Nothing Then group = New GroupOperator(False, left)
                group.Operands.Add(ParseAnd())
            End While
            Return If(group, left)
        End Function

        Private Function ParseAnd() As CriteriaOperator
            Dim left = ParseNot()
            Dim group As GroupOperator = Nothing
            While Keyword("AND")
                If group Is Nothing Then group = New GroupOperator(True, left)
                group.Operands.Add(ParseNot())
            End While
            Return If(group, left)
        End Function

        Private Function ParseNot() As CriteriaOperator
            If Keyword("NOT") Then Return New UnaryOperator(False, ParseNot())
            Return ParseComparison()
        End Function

        Private Function ParseComparison() As CriteriaOperator
            Dim left = ParsePrimary()
            If Keyword("IS") Then
                If Not Keyword("NULL") Then Throw Failure("Null expected")
                Return New UnaryOperator(True, left)
            End If
            If Keyword("IN") Then
                Dim result As New InOperator(left)
                Expect("(")
                Do
                    result.Values.Add(ParsePrimary())
                Loop While Symbol(",")
                Expect(")")
                Return result
            End If
            ' Only these four comparison symbols are known. XPO's parser also takes <, >, Like and
            ' Between, and here a text that uses them stops at that symbol and fails with a
            ' FormatException, either in ParseAll or at an expected closing bracket.
            Dim symbols = {"<>", "<=", ">=", "="}
            Dim types = {BinaryOperatorType.NotEqual, BinaryOperatorType.LessOrEqual, BinaryOperatorType.GreaterOrEqual, BinaryOperatorType.Equal}
            For i = 0 To symbols.Length - 1
                If Symbol(symbols(i)) Then Return New BinaryOperator(left, ParsePrimary(), types(i))
            Next
            Return left
        End Function

        Private Function ParsePrimary() As CriteriaOperator
            Dim c = Current()
            If c = "("c Then
                _pos += 1
                Dim inner = ParseOr()
                Expect(")")
                Return inner
            ElseIf c = "?"c Then
                _pos += 1
                If _nextParameter >= _parameters.Length Then Throw Failure("missing parameter")
                _nextParameter += 1
                Return New OperandValue(_parameters(_nextParameter - 1))
            ElseIf c = "'"c Then
                Return New OperandValue(ReadString())
            ElseIf Char.IsDigit(c) Then
                Return New OperandValue(ReadNumber())
            ElseIf c = "["c Then
                Dim close = _text.IndexOf("]"c, _pos + 1)
                If close < 0 Then Throw Failure("']' expected")
                Dim name = _text.Substring(_pos + 1, close - _pos - 1)
                _pos = close + 1
                Return ParseCollectionCondition(name)
            ElseIf IsNameChar(c) Then
                Dim start = _pos
                While _pos < _text.Length AndAlso (IsNameChar(_text(_pos)) OrElse _text(_pos) = "."c)
                    _pos += 1
                End While
                Dim name = _text.Substring(start, _pos - start)
                If name.Equals("True", StringComparison.OrdinalIgnoreCase) Then Return New OperandValue(True)
                If name.Equals("False", StringComparison.OrdinalIgnoreCase) Then Return New OperandValue(False)
                If Symbol("(") Then
                    Expect(")")
                    ' Count() is the only function known here, and it takes no arguments. XPO's
                    ' criteria language has many more, such as Len and Upper, and naming one of
                    ' them here throws a FormatException.
                    If Not name.Equals("Count", StringComparison.OrdinalIgnoreCase) Then Throw Failure("unknown function " & name)
                    Return New AggregateOperand(Nothing, Nothing)
                End If
                Return ParseCollectionCondition(name)
            End If
            Throw Failure("operand expected")
        End Function

        ''' <summary>A property, or [Collection][condition].</summary>
        Private Function ParseCollectionCondition(name As String) As CriteriaOperator
            If Current() <> "["c Then Return New OperandProperty(name)
            _pos += 1
            Dim condition = ParseOr()
            Expect("]")
            Return New AggregateOperand(name, condition)
        End Function

        Private Function ReadString() As String
            Dim sb As New System.Text.StringBuilder
            _pos += 1
            Do
                If _pos >= _text.Length Then Throw Failure("closing quote expected")
                If _text(_pos) = "'"c Then
                    If _pos + 1 < _text.Length AndAlso _text(_pos + 1) = "'"c Then
                        sb.Append("'"c)
                        _pos += 2
                        Continue Do
                    End If
                    _pos += 1
                    Return sb.ToString()
                End If
                sb.Append(_text(_pos))
                _pos += 1
            Loop
        End Function

        ''' <summary>
        ''' This reads only unsigned whole numbers that fit an Integer, and a larger one throws
        ''' OverflowException. A minus sign, decimal point or type suffix is not read as part of the
        ''' number, whereas XPO's parser accepts all of these and also date literals between #
        ''' signs.
        ''' </summary>
        Private Function ReadNumber() As Integer
            Dim start = _pos
            While _pos < _text.Length AndAlso Char.IsDigit(_text(_pos))
                _pos += 1
            End While
            Return Integer.Parse(_text.Substring(start, _pos - start), CultureInfo.InvariantCulture)
        End Function
    End Class
End Namespace
