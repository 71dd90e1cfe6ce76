' Stands in for CSLA .NET (3.x style): the business base classes, written from the suite's callers.
Imports System.ComponentModel
Imports System.Runtime.CompilerServices

''' <summary>Read-only business object.</summary>
<Serializable()> _
Public MustInherit Class ReadOnlyBase(Of T)

    Protected Sub New()
        AddAuthorizationRules()
    End Sub

    Protected MustOverride Function GetIdValue() As Object

    Public Overrides Function ToString() As String
        Return GetIdValue().ToString()
    End Function

    Protected Overridable Sub AddAuthorizationRules()
    End Sub

    ''' <summary>No read rule is ever registered, so every read is allowed.</summary>
    Public Function CanReadProperty(ByVal throwOnFalse As Boolean, <CallerMemberName()> Optional ByVal propertyName As String = "") As Boolean
        ' The throwOnFalse argument is ignored here, whereas CSLA throws a SecurityException when
        ' read access is denied and throwOnFalse is True.
        Return True
    End Function

    Protected Overridable Sub DataPortal_Fetch(ByVal criteria As Object)
        Throw New NotSupportedException("Fetch is not implemented")
    End Sub

End Class

''' <summary>Read-only list; Add throws while IsReadOnly is True.</summary>
<Serializable()> _
Public MustInherit Class ReadOnlyListBase(Of T, C)
    Inherits BindingList(Of C)

    Private mIsReadOnly As Boolean = True

    Public Property IsReadOnly() As Boolean
        Get
            Return mIsReadOnly
        End Get
        Protected Set(ByVal value As Boolean)
            mIsReadOnly = value
        End Set
    End Property

    Private Sub CheckWritable()
        If mIsReadOnly Then Throw New NotSupportedException("The list is read only")
    End Sub

    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As C)
        CheckWritable()
        MyBase.InsertItem(index, item)
    End Sub

    Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As C)
        CheckWritable()
        MyBase.SetItem(index, item)
    End Sub

    Protected Overrides Sub RemoveItem(ByVal index As Integer)
        CheckWritable()
        MyBase.RemoveItem(index)
    End Sub

    Protected Overrides Sub ClearItems()
        CheckWritable()
        MyBase.ClearItems()
    End Sub

    Protected Overridable Sub DataPortal_Fetch(ByVal criteria As Object)
        Throw New NotSupportedException("Fetch is not implemented")
    End Sub

End Class

''' <summary>Editable list of child objects.</summary>
<Serializable()> _
Public MustInherit Class BusinessListBase(Of T, C)
    Inherits BindingList(Of C)
End Class

Namespace Core

    ''' <summary>State, rules and change tracking of an editable business object.</summary>
    <Serializable()> _
    Public MustInherit Class BusinessBase
        Implements INotifyPropertyChanged

        Private mIsNew As Boolean = True
        Private mIsDeleted As Boolean
        Private mIsDirty As Boolean = True
        Private mIsChild As Boolean
        <NonSerialized()> Private ReadOnly mValidationRules As Validation.ValidationRules

        Public Event PropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub New()
            mValidationRules = New Validation.ValidationRules(Me)
            AddBusinessRules()
            AddAuthorizationRules()
        End Sub

        Protected MustOverride Function GetIdValue() As Object

        Public Overrides Function ToString() As String
            ' A Nothing id throws here, whereas CSLA falls back to the base ToString.
            Return GetIdValue().ToString()
        End Function

        Protected Overridable Sub AddBusinessRules()
        End Sub

        Protected Overridable Sub AddAuthorizationRules()
        End Sub

        Protected ReadOnly Property ValidationRules() As Validation.ValidationRules
            Get
                Return mValidationRules
            End Get
        End Property

        Public Overridable ReadOnly Property BrokenRulesCollection() As Validation.BrokenRulesCollection
            Get
                Return mValidationRules.GetBrokenRules()
            End Get
        End Property

        Public ReadOnly Property IsNew() As Boolean
            Get
                Return mIsNew
            End Get
        End Property

        Public ReadOnly Property IsDeleted() As Boolean
            Get
                Return mIsDeleted
            End Get
        End Property

        Public ReadOnly Property IsChild() As Boolean
            Get
                Return mIsChild
            End Get
        End Property

        Public Overridable ReadOnly Property IsDirty() As Boolean
            Get
                Return mIsDirty
            End Get
        End Property

        Public Overridable ReadOnly Property IsValid() As Boolean
            Get
                Return mValidationRules.IsValid
            End Get
        End Property

        ''' <summary>No read or write rule is ever registered, so every access is allowed.</summary>
        Public Function CanReadProperty(ByVal throwOnFalse As Boolean, <CallerMemberName()> Optional ByVal propertyName As String = "") As Boolean
            Return True
        End Function

        ''' <summary>
        ''' This always allows writes, with throwOnFalse ignored; CSLA checks the registered
        ''' authorization rules and can throw when write access is denied.
        ''' </summary>
        Public Function CanWriteProperty(ByVal throwOnFalse As Boolean, <CallerMemberName()> Optional ByVal propertyName As String = "") As Boolean
            Return True
        End Function

        ''' <summary>Rechecks the property's rules, marks the object dirty and raises PropertyChanged.</summary>
        Protected Overridable Sub PropertyHasChanged(<CallerMemberName()> Optional ByVal propertyName As String = "")
            mValidationRules.CheckRules(propertyName)
            mIsDirty = True
            OnPropertyChanged(propertyName)
        End Sub

        Protected Overridable Sub OnPropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub

        Protected Sub MarkDirty()
            mIsDirty = True
            OnPropertyChanged("")
        End Sub

        Protected Sub MarkNew()
            mIsNew = True
            mIsDeleted = False
            MarkDirty()
        End Sub

        Protected Sub MarkOld()
            mIsNew = False
            mIsDirty = False
        End Sub

        Protected Sub MarkAsChild()
            mIsChild = True
        End Sub

        Friend Sub DataPortalMarkNew()
            MarkNew()
        End Sub

        Friend Sub DataPortalMarkOld()
            MarkOld()
        End Sub

        Protected Overridable Sub DataPortal_Create()
            ValidationRules.CheckRules()
        End Sub

        Protected Overridable Sub DataPortal_Insert()
            Throw New NotSupportedException("Insert is not implemented")
        End Sub

        Protected Overridable Sub DataPortal_Update()
            Throw New NotSupportedException("Update is not implemented")
        End Sub

        Protected Overridable Sub DataPortal_DeleteSelf()
            Throw New NotSupportedException("Delete is not implemented")
        End Sub

        ''' <summary>Checks that the object may be saved and sends it through the data portal.</summary>
        Protected Function SaveObject() As Object
            ' Unlike CSLA, this stub has no edit-level or per-type authorization check, so an
            ' object with a pending BeginEdit is not refused on save.
            If mIsChild Then Throw New NotSupportedException("Can not directly save a child object")
            If Not IsValid AndAlso Not mIsDeleted Then
                Throw New Validation.ValidationException("Object is not valid and can not be saved")
            End If
            If Not IsDirty Then Return Me
            Return DataPortal.Update(Me)
        End Function

    End Class

End Namespace

''' <summary>Editable root or child business object.</summary>
<Serializable()> _
Public MustInherit Class BusinessBase(Of T)
    Inherits Core.BusinessBase

    Public Overridable Function Save() As T
        Return DirectCast(SaveObject(), T)
    End Function

End Class

''' <summary>Sorted view over a list; the list itself stays in its order.</summary>
Public Class SortedBindingList(Of T)
    Implements IEnumerable(Of T)

    Private ReadOnly mList As IList(Of T)
    Private mOrder As List(Of Integer)

    Public Sub New(ByVal list As IList(Of T))
        mList = list
    End Sub

    Public Sub ApplySort(ByVal propertyName As String, ByVal direction As ListSortDirection)
        Dim prop As PropertyDescriptor = TypeDescriptor.GetProperties(GetType(T)).Find(propertyName, False)
        If prop Is Nothing Then Throw New ArgumentException("Property " & propertyName & " not found", "propertyName")
        Dim keys As New List(Of Object)
        mOrder = New List(Of Integer)
        For i As Integer = 0 To mList.Count - 1
            keys.Add(prop.GetValue(mList(i)))
            mOrder.Add(i)
        Next
        Dim sign As Integer = If(direction = ListSortDirection.Descending, -1, 1)
        ' OrderBy is stable: it keeps equal keys in list order.
        Dim sorted As IEnumerable(Of Integer) = mOrder.OrderBy(Function(i) keys(i), Comparer(Of Object).Create( _
            Function(a, b) sign * CompareKeys(a, b)))
        mOrder = sorted.ToList()
    End Sub

    Private Shared Function CompareKeys(ByVal a As Object, ByVal b As Object) As Integer
        If a Is Nothing OrElse b Is Nothing Then Return If(a Is Nothing, If(b Is Nothing, 0, -1), 1)
        If TypeOf a Is IComparable Then Return DirectCast(a, IComparable).CompareTo(b)
        Return String.Compare(a.ToString(), b.ToString(), StringComparison.CurrentCulture)
    End Function

    Default Public ReadOnly Property Item(ByVal index As Integer) As T
        Get
            Return mList(If(mOrder Is Nothing, index, mOrder(index)))
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return mList.Count
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
        Return Enumerable.Range(0, mList.Count).Select(Function(i) Item(i)).GetEnumerator()
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function

End Class
