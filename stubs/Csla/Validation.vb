' Stands in for CSLA .NET (3.x style): validation rules and broken rules, written from the suite's callers.
Imports System.Collections.ObjectModel

Namespace Validation

    Public Delegate Function RuleHandler(ByVal target As Object, ByVal e As RuleArgs) As Boolean
    Public Delegate Function RuleHandler(Of T, R As RuleArgs)(ByVal target As T, ByVal e As R) As Boolean

    Public Class RuleArgs
        Private ReadOnly mPropertyName As String
        Private mDescription As String = ""

        Public Sub New(ByVal propertyName As String)
            mPropertyName = propertyName
        End Sub

        Public ReadOnly Property PropertyName() As String
            Get
                Return mPropertyName
            End Get
        End Property

        Public Property Description() As String
            Get
                Return mDescription
            End Get
            Set(ByVal value As String)
                mDescription = value
            End Set
        End Property
    End Class

    <Serializable()> _
    Public Class BrokenRule
        Private ReadOnly mRuleName As String
        Private ReadOnly mProperty As String
        Private ReadOnly mDescription As String

        Friend Sub New(ByVal ruleName As String, ByVal propertyName As String, ByVal description As String)
            mRuleName = ruleName
            mProperty = propertyName
            mDescription = description
        End Sub

        Public ReadOnly Property RuleName() As String
            Get
                Return mRuleName
            End Get
        End Property

        Public ReadOnly Property [Property]() As String
            Get
                Return mProperty
            End Get
        End Property

        Public ReadOnly Property Description() As String
            Get
                Return mDescription
            End Get
        End Property
    End Class

    <Serializable()> _
    Public Class BrokenRulesCollection
        Inherits ReadOnlyCollection(Of BrokenRule)

        Friend Sub New(ByVal list As IList(Of BrokenRule))
            MyBase.New(list)
        End Sub

        Public Overrides Function ToString() As String
            Return String.Join(Environment.NewLine, Me.Select(Function(r) r.Description).ToArray())
        End Function
    End Class

    ''' <summary>The rules of one business object, checked per property, and those broken.</summary>
    Public Class ValidationRules
        Private ReadOnly mTarget As Object
        Private ReadOnly mRules As New List(Of KeyValuePair(Of String, Func(Of RuleArgs, Boolean)))
        Private ReadOnly mBroken As New List(Of BrokenRule)

        Friend Sub New(ByVal target As Object)
            mTarget = target
        End Sub

        Public Sub AddRule(ByVal handler As RuleHandler, ByVal propertyName As String)
            Dim target As Object = mTarget
            AddRule(handler.Method.Name, propertyName, Function(e) handler(target, e))
        End Sub

        Public Sub AddRule(Of T)(ByVal handler As RuleHandler(Of T, RuleArgs), ByVal propertyName As String)
            Dim target As Object = mTarget
            AddRule(handler.Method.Name, propertyName, Function(e) handler(DirectCast(target, T), e))
        End Sub

        Private Sub AddRule(ByVal ruleName As String, ByVal propertyName As String, ByVal rule As Func(Of RuleArgs, Boolean))
            mRules.Add(New KeyValuePair(Of String, Func(Of RuleArgs, Boolean))("rule://" & ruleName & "/" & propertyName, rule))
        End Sub

        Public Sub CheckRules()
            For Each rule As KeyValuePair(Of String, Func(Of RuleArgs, Boolean)) In mRules.ToArray()
                Check(rule)
            Next
        End Sub

        Public Sub CheckRules(ByVal propertyName As String)
            For Each rule As KeyValuePair(Of String, Func(Of RuleArgs, Boolean)) In mRules.ToArray()
                If rule.Key.EndsWith("/" & propertyName) Then Check(rule)
            Next
        End Sub

        Private Sub Check(ByVal rule As KeyValuePair(Of String, Func(Of RuleArgs, Boolean)))
            Dim propertyName As String = rule.Key.Substring(rule.Key.LastIndexOf("/"c) + 1)
            Dim e As New RuleArgs(propertyName)
            Dim ok As Boolean = rule.Value(e)
            mBroken.RemoveAll(Function(b) b.RuleName = rule.Key)
            If Not ok Then mBroken.Add(New BrokenRule(rule.Key, propertyName, e.Description))
        End Sub

        ''' <summary>
        ''' Every broken rule counts against validity here, since this stub has no rule severities;
        ''' CSLA 3.x counts only broken rules of Error severity.
        ''' </summary>
        Public ReadOnly Property IsValid() As Boolean
            Get
                Return mBroken.Count = 0
            End Get
        End Property

        Public Function GetBrokenRules() As BrokenRulesCollection
            ' Each call returns a fresh copy, so a collection already taken does not follow later
            ' checks, unlike CSLA, which hands back its own live read-only collection.
            Return New BrokenRulesCollection(mBroken.ToList())
        End Function
    End Class

    Public NotInheritable Class CommonRules
        ''' <summary>Broken when the named String property is empty.</summary>
        Public Shared Function StringRequired(ByVal target As Object, ByVal e As RuleArgs) As Boolean
            Dim value As Object = target.GetType().GetProperty(e.PropertyName).GetValue(target, Nothing)
            If String.IsNullOrEmpty(CStr(value)) Then
                e.Description = e.PropertyName & " required"
                Return False
            End If
            Return True
        End Function
    End Class

    <Serializable()> _
    Public Class ValidationException
        Inherits Exception

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

End Namespace
