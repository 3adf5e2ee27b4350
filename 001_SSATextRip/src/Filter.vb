' Turns filter strings of the form verb,field,operator,operand into actions on lists of parsed
' subtitle lines, where each line is a dictionary from field name to value. On first use,
' Initialize reflects over the nested Verbs and Operators classes and maps each attribute Name to
' a delegate. ExecuteFilters validates each string, binds the operator and operand into a
' ConditionChecker, and invokes the verb. Filters run in order and share one result list: Include
' and Exclude add lines from source, while Keep and Remove prune whatever earlier filters already
' put in result. GetVerbList and GetOperatorList expose the registered names for help output.
Imports System.Text.RegularExpressions

Public Class Filter

    ''' <summary>
    ''' Keyed by the VerbAttribute Name, such as "i". Filled once by Initialize and read by every
    ''' public method.
    ''' </summary>
    Private Shared _verbList As Dictionary(Of String, Verb)
    Private Shared _opList As Dictionary(Of String, [Operator])
    ''' <summary>
    ''' Set only after both dictionaries are filled, so the three public entry points can call
    ''' Initialize lazily and in any order.
    ''' </summary>
    Private Shared _initialized As Boolean = False

    ''' <summary>
    ''' Result is not cleared here, so it accumulates across filters. An empty result is only filled
    ''' by an "i" or "e" filter, since "k" and "r" never read source.
    ''' </summary>
    Public Shared Sub ExecuteFilters(ByVal filters() As String, ByVal source As List(Of Dictionary(Of String, String)), ByVal result As List(Of Dictionary(Of String, String)))

        If Not _initialized Then
            Initialize()
        End If

        For Each f As String In filters
            ' Only the first three parts have fixed meaning. Everything after the third comma
            ' belongs to the operand, which may itself contain commas.
            Dim parts() As String = f.Split(","c)

            ' "i,style,=" gives three parts and is rejected. "i,style,=," gives four parts and
            ' runs with an empty operand.
            If parts.Length < 4 Then
                Throw New Exception(String.Format("Syntax error: {0}", f))
            End If

            ' Dictionary lookups use the default ordinal comparer, so verb, field and operator
            ' names are case-sensitive.
            If Not _verbList.ContainsKey(parts(0)) Then
                Throw New Exception(String.Format("Invalid verb: {0} ({1})", parts(0), f))
            End If

            ' Only the first source line is checked. Every parsed line comes from the same regex
            ' and so has the same keys. Main only calls this with at least one parsed line.
            If Not source(0).ContainsKey(parts(1)) Then
                Throw New Exception(String.Format("Invalid field name: {0} ({1})", parts(1), f))
            End If

            If Not _opList.ContainsKey(parts(2)) Then
                Throw New Exception(String.Format("Invalid operator: {0} ({1})", parts(2), f))
            End If

            ' Rejoins the tail. "k,starttime,between,0:00:01.00,0:00:05.00" gives the operand
            ' "0:00:01.00,0:00:05.00", which Between then splits again.
            Dim operand As String = String.Join(",", parts, 3, parts.Length - 3)

            ' The ConditionChecker is passed where a ConditionCheckerDelegate is expected. Its
            ' widening conversion turns it into a delegate bound to Check.
            _verbList(parts(0)).Invoke(source, result, parts(1), New ConditionChecker(_opList(parts(2)), operand))
        Next
    End Sub

    Public Shared Function GetVerbList() As Dictionary(Of String, String)
        If Not _initialized Then
            Initialize()
        End If
        Dim list As New Dictionary(Of String, String)
        For Each v As Verb In _verbList.Values
            ' The description is not cached, so it is read back from the attribute on the method
            ' behind each delegate.
            Dim attr As VerbAttribute = Attribute.GetCustomAttribute(v.Method, GetType(VerbAttribute))
            list.Add(attr.Name, attr.Description)
        Next
        Return list
    End Function

    Public Shared Function GetOperatorList() As List(Of String)
        If Not _initialized Then
            Initialize()
        End If
        ' A copy of the keys, so callers cannot alter the registered operator set.
        Return New List(Of String)(_opList.Keys)
    End Function

    Private Shared Sub Initialize()
        If _initialized Then Return

        _verbList = New Dictionary(Of String, Verb)
        Dim v_attr As VerbAttribute, v_method As Reflection.MethodInfo

        ' Without FlattenHierarchy, only methods declared in Verbs are returned. Each one must
        ' carry VerbAttribute and match the Verb signature, or CreateDelegate throws. A duplicate
        ' Name makes Add throw.
        For Each v_method In GetType(Verbs).GetMethods(Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public)
            v_attr = Attribute.GetCustomAttribute(v_method, GetType(VerbAttribute))
            _verbList.Add(v_attr.Name, [Delegate].CreateDelegate(GetType(Verb), v_method))
        Next

        _opList = New Dictionary(Of String, [Operator])
        Dim o_attr As OperatorAttribute, o_method As Reflection.MethodInfo

        For Each o_method In GetType(Operators).GetMethods(Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public)
            o_attr = Attribute.GetCustomAttribute(o_method, GetType(OperatorAttribute))
            _opList.Add(o_attr.Name, [Delegate].CreateDelegate(GetType([Operator]), o_method))
        Next

        _initialized = True
    End Sub

    ''' <summary>
    ''' Include, Exclude, Keep and Remove all share this signature. Each receives both lists and
    ''' uses only the one it needs.
    ''' </summary>
    Private Delegate Sub Verb(ByVal source As List(Of Dictionary(Of String, String)), ByVal result As List(Of Dictionary(Of String, String)), ByVal fieldName As String, ByVal checker As ConditionCheckerDelegate)
    Private Delegate Function [Operator](ByVal fieldValue As String, ByVal operand As String) As Boolean
    ''' <summary>
    ''' Lets verbs test a field value without knowing which operator or operand applies.
    ''' </summary>
    Private Delegate Function ConditionCheckerDelegate(ByVal value As String) As Boolean

    <AttributeUsage(AttributeTargets.Method)> _
    Private Class VerbAttribute
        Inherits Attribute

        Public ReadOnly Property Description() As String
            Get
                Return Me._description
            End Get
        End Property
        Private ReadOnly _description As String

        Public ReadOnly Property Name() As String
            Get
                Return Me._name
            End Get
        End Property
        Private ReadOnly _name As String

        Public Sub New(ByVal name As String, ByVal description As String)
            Me._name = name
            Me._description = description
        End Sub

    End Class

    <AttributeUsage(AttributeTargets.Method)> _
    Private Class OperatorAttribute
        Inherits Attribute

        Public ReadOnly Property Name() As String
            Get
                Return Me._name
            End Get
        End Property
        Private ReadOnly _name As String

        Public Sub New(ByVal name As String)
            Me._name = name
        End Sub

    End Class

    Private Class Verbs

        ''' <summary>
        ''' Appends without checking for duplicates. Two "i" filters that both match a line leave it
        ''' in result twice, and it is printed twice.
        ''' </summary>
        <VerbAttribute("i", "Add lines that matches the condition to result")> _
        Public Shared Sub Include(ByVal source As List(Of Dictionary(Of String, String)), ByVal result As List(Of Dictionary(Of String, String)), ByVal fieldName As String, ByVal checker As ConditionCheckerDelegate)
            For Each d As Dictionary(Of String, String) In source
                If checker.Invoke(d(fieldName)) Then
                    result.Add(d)
                End If
            Next
        End Sub

        <VerbAttribute("e", "Add lines that doesn't match the condition to result")> _
        Public Shared Sub Exclude(ByVal source As List(Of Dictionary(Of String, String)), ByVal result As List(Of Dictionary(Of String, String)), ByVal fieldName As String, ByVal checker As ConditionCheckerDelegate)
            For Each d As Dictionary(Of String, String) In source
                If Not checker.Invoke(d(fieldName)) Then
                    result.Add(d)
                End If
            Next
        End Sub

        <VerbAttribute("k", "Keep lines that matches the condition in result, remove others")> _
        Public Shared Sub Keep(ByVal source As List(Of Dictionary(Of String, String)), ByVal result As List(Of Dictionary(Of String, String)), ByVal fieldName As String, ByVal checker As ConditionCheckerDelegate)
            ' Matches are collected first because removing from result while enumerating it would
            ' throw. If a line was added twice, both copies land in toRemove and both are removed.
            Dim toRemove As New List(Of Dictionary(Of String, String))
            For Each d As Dictionary(Of String, String) In result
                If Not checker.Invoke(d(fieldName)) Then
                    toRemove.Add(d)
                End If
            Next
            For Each d As Dictionary(Of String, String) In toRemove
                result.Remove(d)
            Next
        End Sub

        <VerbAttribute("r", "Remove lines that matches the condition from result")> _
        Public Shared Sub Remove(ByVal source As List(Of Dictionary(Of String, String)), ByVal result As List(Of Dictionary(Of String, String)), ByVal fieldName As String, ByVal checker As ConditionCheckerDelegate)
            Dim toRemove As New List(Of Dictionary(Of String, String))
            For Each d As Dictionary(Of String, String) In result
                If checker.Invoke(d(fieldName)) Then
                    toRemove.Add(d)
                End If
            Next
            ' List.Remove drops the first entry equal to d, which for dictionaries means the same
            ' instance. Each copy collected above therefore removes one occurrence.
            For Each d As Dictionary(Of String, String) In toRemove
                result.Remove(d)
            Next
        End Sub

    End Class

    Private Class Operators

        <OperatorAttribute("=")> _
        Public Shared Function Equal(ByVal fieldValue As String, ByVal operand As String) As Boolean
            ' All text operators lowercase both sides with the current culture, so "Default" =
            ' "default" is True.
            Return fieldValue.ToLower() = operand.ToLower()
        End Function

        <OperatorAttribute("!=")> _
        Public Shared Function NotEqual(ByVal fieldValue As String, ByVal operand As String) As Boolean
            Return fieldValue.ToLower() <> operand.ToLower()
        End Function

        <OperatorAttribute("contains")> _
        Public Shared Function Contains(ByVal fieldValue As String, ByVal operand As String) As Boolean
            Return fieldValue.ToLower().Contains(operand.ToLower())
        End Function

        <OperatorAttribute("beginswith")> _
        Public Shared Function BeginsWith(ByVal fieldValue As String, ByVal operand As String) As Boolean
            Return fieldValue.ToLower().StartsWith(operand.ToLower())
        End Function

        <OperatorAttribute("endswith")> _
        Public Shared Function EndsWith(ByVal fieldValue As String, ByVal operand As String) As Boolean
            Return fieldValue.ToLower().EndsWith(operand.ToLower())
        End Function

        <OperatorAttribute("between")> _
        Public Shared Function Between(ByVal fieldValue As String, ByVal operand As String) As Boolean
            ' The operand must be exactly two comma-separated timecodes, start then end.
            Dim times() As String = operand.Split(","c)

            If times.Length <> 2 Then
                Throw New Exception("Operand of this operator must be two timecodes separated by "",""")
            End If

            Dim value, start, [end] As TimeSpan

            ' A starttime such as "0:00:03.50" parses as hours:minutes:seconds.fraction, giving
            ' 3.5 seconds.
            If Not TimeSpan.TryParse(fieldValue, value) Then
                Throw New Exception("Field that this operator applies to must be a timecodes")
            End If

            If Not TimeSpan.TryParse(times(0), start) Then
                Throw New Exception("Invalid timecode in the operand")
            End If

            If Not TimeSpan.TryParse(times(1), [end]) Then
                Throw New Exception("Invalid timecode in the operand")
            End If

            ' Both bounds are exclusive. With an operand of "0:00:01.00,0:00:05.00", a value of
            ' 0:00:05.00 gives False and 0:00:04.99 gives True.
            If value > start AndAlso value < [end] Then
                Return True
            Else
                Return False
            End If

        End Function

    End Class

    ''' <summary>
    ''' Binds one operator to one operand, so a verb can call a one-argument check for each line.
    ''' </summary>
    Private Class ConditionChecker
        Public Sub New(ByVal op As [Operator], ByVal operand As String)
            Me._op = op
            Me._operand = operand
        End Sub

        Public Function Check(ByVal value As String) As Boolean
            Return Me._op.Invoke(value, Me._operand)
        End Function

        ''' <summary>
        ''' Widening lets ExecuteFilters pass a ConditionChecker directly as the verb's checker
        ''' argument.
        ''' </summary>
        Public Shared Widening Operator CType(ByVal checker As ConditionChecker) As ConditionCheckerDelegate
            Return AddressOf checker.Check
        End Operator

        Private _op As [Operator]
        Private _operand As String
    End Class

End Class
