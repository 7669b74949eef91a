' Stand-in for DevExpress XPO (DevExpress.Xpo, DevExpress.Xpo.Metadata): persistent objects,
' sessions, units of work and bindable collections. Objects are kept in the file of their data
' layer (see Store.vb); criteria are evaluated in memory (see Criteria.vb).
' Persistent members are the public read/write properties of the program's XPBaseObject classes
' that are not NonPersistent. Every class is stored in the table of its topmost persistent base
' class (as MapInheritance ParentTable does), with the class recorded on each row.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Reflection
Imports DevExpress.Data.Filtering
Imports DevExpress.Xpo.DB
Imports DevExpress.Xpo.Metadata

Namespace DevExpress.Xpo

    <AttributeUsage(AttributeTargets.Property)>
    Public NotInheritable Class IndexedAttribute
        Inherits Attribute
        ''' <summary>
        ''' Has no effect in this stub. In XPO it makes the schema get an index on the column.
        ''' </summary>
        Public Name As String
    End Class

    <AttributeUsage(AttributeTargets.Property)>
    Public NotInheritable Class SizeAttribute
        Inherits Attribute
        Public Const Unlimited As Integer = -1
        ''' <summary>
        ''' Size only shapes the column written to the file; longer text is still stored in full. An
        ''' Access column of that size rejects such text.
        ''' </summary>
        Public ReadOnly Size As Integer

        Public Sub New(size As Integer)
            Me.Size = size
        End Sub
    End Class

    <AttributeUsage(AttributeTargets.Property)>
    Public NotInheritable Class AssociationAttribute
        Inherits Attribute
        Public ReadOnly Name As String

        Public Sub New(name As String)
            Me.Name = name
        End Sub
    End Class

    ''' <summary>On a collection: its objects are deleted with their owner.</summary>
    <AttributeUsage(AttributeTargets.Property)>
    Public NotInheritable Class AggregatedAttribute
        Inherits Attribute
    End Class

    <AttributeUsage(AttributeTargets.Property)>
    Public NotInheritable Class NonPersistentAttribute
        Inherits Attribute
    End Class

    Public Enum MapInheritanceType
        ParentTable
    End Enum

    ''' <summary>Every class is stored in its topmost persistent base class's table (see XPClassInfo).</summary>
    <AttributeUsage(AttributeTargets.Class)>
    Public NotInheritable Class MapInheritanceAttribute
        Inherits Attribute

        ''' <summary>
        ''' The argument is ignored, and classes without the attribute are mapped the same way. In
        ''' XPO a class without it, or with OwnTable, gets a table of its own.
        ''' </summary>
        Public Sub New(mapType As MapInheritanceType)
        End Sub
    End Class

    <Flags>
    Public Enum CollectionBindingBehavior
        AllowNone = 0
        AllowNew = 1
        AllowRemove = 2
        [Default] = AllowNew Or AllowRemove
    End Enum

    ''' <summary>The program sorts ascending only.</summary>
    Public Class SortProperty
        Public ReadOnly PropertyName As String

        ''' <summary>
        ''' The direction is ignored, and SortList always orders ascending. XPO keeps the direction
        ''' and can sort descending.
        ''' </summary>
        Public Sub New(propertyName As String, direction As SortingDirection)
            Me.PropertyName = propertyName
        End Sub
    End Class

    Public Class SortingCollection
        Inherits List(Of SortProperty)
    End Class

    Public NotInheritable Class XpoDefault
        Private Shared _session As DevExpress.Xpo.Session

        Public Shared Property DataLayer As SimpleDataLayer

        ''' <summary>The session of objects made without one; it uses DataLayer once that is set.</summary>
        Public Shared Property Session As DevExpress.Xpo.Session
            Get
                If _session Is Nothing Then _session = New DevExpress.Xpo.Session()
                Return _session
            End Get
            Set(value As DevExpress.Xpo.Session)
                _session = value
            End Set
        End Property

        ''' <summary>Opens the file named in the connection string; DatabaseAndSchema creates it when missing.</summary>
        Public Shared Function GetDataLayer(connectionString As String, dictionary As Object, createOption As AutoCreateOption, ByRef objectsToDisposeOnDisconnect As IDisposable()) As SimpleDataLayer
            objectsToDisposeOnDisconnect = New IDisposable() {}
            ' The dictionary argument is ignored here, while XPO builds the data layer on the
            ' dictionary it is given.
            Return New SimpleDataLayer(New AccessConnectionProvider(AccessConnectionProvider.PathFromConnectionString(connectionString), createOption))
        End Function
    End Class

    Public Class SimpleDataLayer
        Implements IDisposable

        Public ReadOnly Property ConnectionProvider As AccessConnectionProvider

        Friend Sub New(provider As AccessConnectionProvider)
            ConnectionProvider = provider
        End Sub

        ''' <summary>Always Nothing: no database connection stands behind the file (Mono has no OleDb).</summary>
        Public ReadOnly Property Connection As IDbConnection
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>Nothing to release: the provider opens its file only while it reads or writes.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class XPBaseObject
        Implements INotifyPropertyChanged, IEditableObject

        Private ReadOnly _values As New Dictionary(Of String, Object)
        Private ReadOnly _collections As New Dictionary(Of String, XPBaseCollection)
        Private ReadOnly _session As Session
        ''' <summary>The stored key; -1 until the object is first committed.</summary>
        Friend Key As Integer = -1
        Friend Deleted As Boolean

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Public Sub New()
            Me.New(XpoDefault.Session)
        End Sub

        ''' <summary>AfterConstruction runs for new objects only, not for objects loaded from the file.</summary>
        Public Sub New(session As Session)
            _session = session
            If Not session.IsObjectsLoading Then
                session.NewObjects.Add(Me)
                AfterConstruction()
            End If
        End Sub

        Public Overridable Sub AfterConstruction()
        End Sub

        Public ReadOnly Property Session As Session
            Get
                Return _session
            End Get
        End Property

        Public ReadOnly Property IsDeleted As Boolean
            Get
                Return Deleted
            End Get
        End Property

        Public ReadOnly Property This As Object
            Get
                Return Me
            End Get
        End Property

        ''' <summary>In a Session this writes the object at once; in a UnitOfWork it waits for the commit.</summary>
        Public Sub Save()
            _session.Save(Me)
        End Sub

        Public Sub Delete()
            _session.Delete(Me)
        End Sub

        ''' <summary>Reads the stored values again, dropping unsaved changes.</summary>
        Public Sub Reload()
            _session.ReloadObject(Me)
        End Sub

        Protected Function GetPropertyValue(Of T)(propertyName As String) As T
            Dim value As Object = Nothing
            If _values.TryGetValue(propertyName, value) AndAlso value IsNot Nothing Then Return DirectCast(value, T)
            Return Nothing
        End Function

        Protected Function SetPropertyValue(Of T)(propertyName As String, newValue As T) As Boolean
            Dim oldValue = GetPropertyValue(Of T)(propertyName)
            If EqualityComparer(Of T).Default.Equals(oldValue, newValue) Then Return False
            _values(propertyName) = newValue
            OnChanged(propertyName, oldValue, newValue)
            Return True
        End Function

        Protected Function SetPropertyValue(Of T)(propertyName As String, ByRef propertyValueHolder As T, newValue As T) As Boolean
            Dim oldValue = propertyValueHolder
            If EqualityComparer(Of T).Default.Equals(oldValue, newValue) Then Return False
            propertyValueHolder = newValue
            OnChanged(propertyName, oldValue, newValue)
            Return True
        End Function

        ''' <summary>The objects on the other side of the collection property's association.</summary>
        Protected Function GetCollection(Of T)(propertyName As String) As XPCollection(Of T)
            Dim collection As XPBaseCollection = Nothing
            If Not _collections.TryGetValue(propertyName, collection) Then
                collection = New XPCollection(Of T)(_session, Me, XPClassInfo.Get(Me.GetType()).FindCollection(propertyName))
                _collections(propertyName) = collection
            End If
            Return DirectCast(collection, XPCollection(Of T))
        End Function

        Public Sub SetMemberValue(propertyName As String, newValue As Object)
            ObjectPath.SetValue(Me, propertyName, newValue)
        End Sub

        ''' <summary>Marks the object changed and keeps the other side of an association in step.</summary>
        Private Sub OnChanged(propertyName As String, oldValue As Object, newValue As Object)
            If _session.IsObjectsLoading Then Return
            If Not Deleted Then _session.ChangedObjects.Add(Me)
            Dim member = XPClassInfo.Get(Me.GetType()).FindMember(propertyName)
            If member IsNot Nothing AndAlso member.AssociationName IsNot Nothing Then
                TryCast(oldValue, XPBaseObject)?.LoadedAssociation(member.AssociationName)?.InternalRemove(Me)
                TryCast(newValue, XPBaseObject)?.LoadedAssociation(member.AssociationName)?.InternalAdd(Me)
            End If
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
            _session.RaiseObjectChanged(Me)
        End Sub

        ''' <summary>This object's collection for the association, if it has been read.</summary>
        Friend Function LoadedAssociation(associationName As String) As XPBaseCollection
            For Each c In XPClassInfo.Get(Me.GetType()).Collections
                Dim collection As XPBaseCollection = Nothing
                If c.AssociationName = associationName AndAlso _collections.TryGetValue(c.Name, collection) AndAlso collection.IsLoaded Then Return collection
            Next
            Return Nothing
        End Function

        Friend Sub ResetCollections()
            For Each c In _collections.Values
                c.Invalidate()
            Next
        End Sub

        Private Sub BeginEdit() Implements IEditableObject.BeginEdit
        End Sub

        ''' <summary>
        ''' Edits are not undone in this stub. XPO's CancelEdit restores the values the object held
        ''' at BeginEdit.
        ''' </summary>
        Private Sub CancelEdit() Implements IEditableObject.CancelEdit
        End Sub

        ''' <summary>A bound row's edit ends: outside a UnitOfWork the object is saved, as XPO does.</summary>
        Private Sub EndEdit() Implements IEditableObject.EndEdit
            If Not TypeOf _session Is UnitOfWork AndAlso Not Deleted Then Save()
        End Sub
    End Class

    Public Class XPObject
        Inherits XPBaseObject

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(session As Session)
            MyBase.New(session)
        End Sub

        ''' <summary>Given at the first commit, never changed or reused; -1 before.</summary>
        Public ReadOnly Property Oid As Integer
            Get
                Return Key
            End Get
        End Property
    End Class

    Public Class Session
        Implements IDisposable

        Private _dataLayer As SimpleDataLayer
        Private ReadOnly _identity As New Dictionary(Of String, SortedDictionary(Of Integer, XPBaseObject))
        Private _loading As Integer
        Friend ReadOnly NewObjects As New List(Of XPBaseObject)
        Friend ReadOnly ChangedObjects As New HashSet(Of XPBaseObject)
        Friend ReadOnly DeletedObjects As New List(Of XPBaseObject)

        ''' <summary>An object of the session changed: set by code or read again with other values (sender: the object).</summary>
        Friend Event ObjectChanged As EventHandler

        Public Sub New()
        End Sub

        Public Sub New(dataLayer As SimpleDataLayer)
            If dataLayer Is Nothing Then Throw New ArgumentNullException(NameOf(dataLayer))
            _dataLayer = dataLayer
        End Sub

        ''' <summary>The data layer given, else XpoDefault.DataLayer once that is set.</summary>
        Friend ReadOnly Property Layer As SimpleDataLayer
            Get
                If _dataLayer Is Nothing Then _dataLayer = XpoDefault.DataLayer
                Return _dataLayer
            End Get
        End Property

        Friend ReadOnly Property IsObjectsLoading As Boolean
            Get
                Return _loading > 0
            End Get
        End Property

        Private Function Identity(table As String) As SortedDictionary(Of Integer, XPBaseObject)
            Dim map As SortedDictionary(Of Integer, XPBaseObject) = Nothing
            If Not _identity.TryGetValue(table, map) Then
                map = New SortedDictionary(Of Integer, XPBaseObject)
                _identity(table) = map
            End If
            Return map
        End Function

        Private Shared Function TableOf(obj As XPBaseObject) As String
            Return XPClassInfo.Get(obj.GetType()).TableName
        End Function

        Public Function GetObjectByKey(classType As Type, id As Object) As Object
            If id Is Nothing Then Return Nothing
            Dim ci = XPClassInfo.Get(classType)
            Dim obj As XPBaseObject = Nothing
            If Not Identity(ci.TableName).TryGetValue(Convert.ToInt32(id), obj) Then
                If Layer Is Nothing Then Return Nothing
                Dim row = Layer.ConnectionProvider.GetRow(ci.TableName, Convert.ToInt32(id))
                If row Is Nothing OrElse XPClassInfo.FindType(row.TypeName) Is Nothing Then Return Nothing
                obj = Load(ci.TableName, row)
            End If
            Return If(classType.IsInstanceOfType(obj), obj, Nothing)
        End Function

        Public Function GetObjectByKey(Of T)(id As Object) As T
            Return CType(GetObjectByKey(GetType(T), id), T)
        End Function

        Public Function FindObject(classType As Type, criteria As CriteriaOperator) As Object
            Return Query(classType, criteria).FirstOrDefault()
        End Function

        ''' <summary>Only Count() is known: the number of objects of the type that fit the criteria.</summary>
        Public Function Evaluate(objectType As Type, expression As CriteriaOperator, criteria As CriteriaOperator) As Object
            Dim aggregate = TryCast(expression, AggregateOperand)
            If aggregate Is Nothing OrElse aggregate.CollectionProperty IsNot Nothing Then
                Throw New NotSupportedException("Only Count() can be evaluated.")
            End If
            Return Query(objectType, criteria).Count
        End Function

        Public Function GetClassInfo(theObject As Object) As XPClassInfo
            Return XPClassInfo.Get(theObject.GetType())
        End Function

        ''' <summary>Deletes the object and the objects of its Aggregated collections; a Session writes at once.</summary>
        Public Sub Delete(theObject As Object)
            Delete(New Object() {theObject})
        End Sub

        Public Sub Delete(objects As ICollection)
            For Each obj In objects.Cast(Of XPBaseObject)().ToList()
                MarkDeleted(obj)
            Next
            If Not TypeOf Me Is UnitOfWork Then Flush(New List(Of XPBaseObject), DeletedObjects.ToList())
        End Sub

        Private Sub MarkDeleted(obj As XPBaseObject)
            If obj Is Nothing OrElse obj.Deleted Then Return
            obj.Deleted = True
            Dim ci = XPClassInfo.Get(obj.GetType())
            For Each c In ci.Collections.Where(Function(x) x.Aggregated)
                For Each child In CType(c.Property.GetValue(obj, Nothing), XPBaseCollection).Cast(Of XPBaseObject)().ToList()
                    MarkDeleted(child)
                Next
            Next
            For Each m In ci.Members.Where(Function(x) x.AssociationName IsNot Nothing)
                TryCast(m.Property.GetValue(obj, Nothing), XPBaseObject)?.LoadedAssociation(m.AssociationName)?.InternalRemove(obj)
            Next
            ChangedObjects.Remove(obj)
            If Not NewObjects.Remove(obj) Then DeletedObjects.Add(obj)
        End Sub

        ''' <summary>Writes the object now, with any unsaved objects it refers to.</summary>
        Friend Overridable Sub Save(obj As XPBaseObject)
            Dim saves As New List(Of XPBaseObject)
            CollectUnsaved(obj, saves)
            Flush(saves, New List(Of XPBaseObject))
        End Sub

        Private Sub CollectUnsaved(obj As XPBaseObject, saves As List(Of XPBaseObject))
            If obj.Deleted OrElse saves.Contains(obj) OrElse (obj.Key > 0 AndAlso Not ChangedObjects.Contains(obj)) Then Return
            saves.Add(obj)
            For Each m In XPClassInfo.Get(obj.GetType()).Members.Where(Function(x) x.IsReference)
                Dim target = TryCast(m.Property.GetValue(obj, Nothing), XPBaseObject)
                If target IsNot Nothing AndAlso target.Key <= 0 Then CollectUnsaved(target, saves)
            Next
        End Sub

        Friend Sub ReloadObject(obj As XPBaseObject)
            ChangedObjects.Remove(obj)
            Dim row = If(obj.Key > 0 AndAlso Layer IsNot Nothing, Layer.ConnectionProvider.GetRow(TableOf(obj), obj.Key), Nothing)
            If row IsNot Nothing Then ApplyRow(obj, row)
            obj.ResetCollections()
        End Sub

        ''' <summary>The stored objects of the type (subclasses included) that fit the criteria, in key order.</summary>
        Friend Function Query(classType As Type, criteria As CriteriaOperator) As List(Of XPBaseObject)
            Dim result As New List(Of XPBaseObject)
            If Layer Is Nothing Then Return result
            Dim ci = XPClassInfo.Get(classType)
            Layer.ConnectionProvider.RegisterClass(ci)
            For Each row In Layer.ConnectionProvider.SelectRows(ci.TableName)
                Dim type = XPClassInfo.FindType(row.TypeName)
                If type Is Nothing OrElse Not classType.IsAssignableFrom(type) Then Continue For
                Dim obj = Load(ci.TableName, row)
                If Not obj.Deleted AndAlso (criteria Is Nothing OrElse criteria.Fit(obj)) Then result.Add(obj)
            Next
            Return result
        End Function

        ''' <summary>
        ''' The objects whose reference of the association points at the owner: those stored so, and
        ''' those of this session whose reference was set here, minus the ones moved away or deleted,
        ''' here or, once stored, in the store.
        ''' </summary>
        Friend Function AssociationList(owner As XPBaseObject, member As XPMemberInfo) As List(Of Object)
            Dim elementInfo = XPClassInfo.Get(member.ElementType)
            Dim back = elementInfo.FindAssociation(member.AssociationName)
            If owner.Key > 0 AndAlso Layer IsNot Nothing Then
                For Each row In Layer.ConnectionProvider.RowsReferencing(elementInfo.TableName, back.Name, owner.Key)
                    Dim type = XPClassInfo.FindType(row.TypeName)
                    If type IsNot Nothing AndAlso member.ElementType.IsAssignableFrom(type) Then Load(elementInfo.TableName, row)
                Next
            End If
            Return Identity(elementInfo.TableName).Values.Concat(NewObjects).
                Where(Function(o) member.ElementType.IsInstanceOfType(o) AndAlso Not o.Deleted AndAlso back.Property.GetValue(o, Nothing) Is owner AndAlso
                             (o.Key <= 0 OrElse Layer.ConnectionProvider.GetRow(elementInfo.TableName, o.Key) IsNot Nothing)).
                Cast(Of Object)().ToList()
        End Function

        ''' <summary>The session's object for the row; one already here is refreshed unless it has unsaved changes.</summary>
        Private Function Load(table As String, row As StoreRow) As XPBaseObject
            Dim map = Identity(table)
            Dim obj As XPBaseObject = Nothing
            If map.TryGetValue(row.Oid, obj) Then
                If Not ChangedObjects.Contains(obj) AndAlso Not obj.Deleted Then
                    ApplyRow(obj, row)
                    obj.ResetCollections()
                End If
                Return obj
            End If
            _loading += 1
            Try
                obj = CType(Activator.CreateInstance(XPClassInfo.FindType(row.TypeName), New Object() {Me}), XPBaseObject)
            Finally
                _loading -= 1
            End Try
            obj.Key = row.Oid
            map(row.Oid) = obj
            ApplyRow(obj, row)
            Return obj
        End Function

        Friend Sub ApplyRow(obj As XPBaseObject, row As StoreRow)
            Dim changed As Boolean
            _loading += 1
            Try
                For Each m In XPClassInfo.Get(obj.GetType()).Members
                    Dim text As String = Nothing
                    Dim value As Object = Nothing
                    If row.Values.TryGetValue(m.Name, text) Then
                        If m.IsReference Then
                            value = GetObjectByKey(m.Property.PropertyType, Integer.Parse(text, CultureInfo.InvariantCulture))
                        Else
                            value = AccessConnectionProvider.FromText(text, m.Property.PropertyType)
                        End If
                    End If
                    Dim oldValue = m.Property.GetValue(obj, Nothing)
                    m.Property.SetValue(obj, value, Nothing)
                    If Not Object.Equals(oldValue, m.Property.GetValue(obj, Nothing)) Then changed = True
                Next
            Finally
                _loading -= 1
            End Try
            If changed Then RaiseObjectChanged(obj)
        End Sub

        Friend Sub RaiseObjectChanged(obj As XPBaseObject)
            RaiseEvent ObjectChanged(obj, EventArgs.Empty)
        End Sub

        Private Shared Function BuildRow(obj As XPBaseObject) As StoreRow
            Dim row As New StoreRow With {.Oid = obj.Key, .TypeName = obj.GetType().FullName}
            For Each m In XPClassInfo.Get(obj.GetType()).Members
                Dim value = m.Property.GetValue(obj, Nothing)
                If m.IsReference AndAlso value IsNot Nothing Then
                    Dim key = CType(value, XPBaseObject).Key
                    value = If(key > 0, CObj(key), Nothing)
                End If
                If value IsNot Nothing Then row.Values(m.Name) = AccessConnectionProvider.ToText(value)
            Next
            Return row
        End Function

        ''' <summary>
        ''' Gives new objects their keys and writes all saves and deletes to the file in one go. If the
        ''' write fails, the keys are taken back and the file is left as it was.
        ''' </summary>
        Friend Sub Flush(saves As List(Of XPBaseObject), deletes As List(Of XPBaseObject))
            If saves.Count = 0 AndAlso deletes.Count = 0 Then Return
            If Layer Is Nothing Then Throw New InvalidOperationException("No data layer is set (XpoDefault.DataLayer).")
            Dim provider = Layer.ConnectionProvider
            Dim assigned As New List(Of XPBaseObject)
            Try
                For Each obj In saves
                    provider.RegisterClass(XPClassInfo.Get(obj.GetType()))
                    If obj.Key <= 0 Then
                        obj.Key = provider.NextOid(TableOf(obj))
                        assigned.Add(obj)
                    End If
                Next
                provider.Apply(saves.Select(Function(o) New KeyValuePair(Of String, StoreRow)(TableOf(o), BuildRow(o))).ToList(),
                               deletes.Where(Function(o) o.Key > 0).Select(Function(o) New KeyValuePair(Of String, Integer)(TableOf(o), o.Key)).ToList())
            Catch
                For Each obj In assigned
                    obj.Key = -1
                Next
                provider.Reload()
                Throw
            End Try
            For Each obj In saves
                NewObjects.Remove(obj)
                ChangedObjects.Remove(obj)
                Identity(TableOf(obj))(obj.Key) = obj
            Next
            For Each obj In deletes
                DeletedObjects.Remove(obj)
                If obj.Key > 0 Then Identity(TableOf(obj)).Remove(obj.Key)
            Next
        End Sub

        ''' <summary>Drops what was not committed: changed and deleted objects read their stored values again.</summary>
        Friend Sub DiscardChanges()
            Dim touched = ChangedObjects.Concat(DeletedObjects).Where(Function(o) o.Key > 0).Distinct().ToList()
            NewObjects.Clear()
            ChangedObjects.Clear()
            DeletedObjects.Clear()
            For Each obj In touched
                obj.Deleted = False
                Dim row = Layer?.ConnectionProvider.GetRow(TableOf(obj), obj.Key)
                If row IsNot Nothing Then ApplyRow(obj, row)
            Next
            For Each map In _identity.Values
                For Each obj In map.Values
                    obj.ResetCollections()
                Next
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>Keeps every change in memory until CommitChanges writes them all at once.</summary>
    Public Class UnitOfWork
        Inherits Session

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(dataLayer As SimpleDataLayer)
            MyBase.New(dataLayer)
        End Sub

        Friend Overrides Sub Save(obj As XPBaseObject)
            If Not obj.Deleted Then ChangedObjects.Add(obj)
        End Sub

        Public Sub CommitChanges()
            Dim saves = NewObjects.Concat(ChangedObjects).Where(Function(o) Not o.Deleted).Distinct().ToList()
            Flush(saves, DeletedObjects.ToList())
        End Sub

        Public Sub CommitTransaction()
            CommitChanges()
        End Sub

        Public Sub RollbackTransaction()
            DiscardChanges()
        End Sub
    End Class

    ''' <summary>
    ''' A list of persistent objects for code and for binding (IBindingList, ITypedList). It loads the
    ''' stored objects of ObjectType that fit Criteria, or, for a collection property, the objects of
    ''' the association; with LoadingEnabled False it holds only what is added to it.
    ''' </summary>
    Public MustInherit Class XPBaseCollection
        Inherits Component
        Implements IBindingList, ITypedList, ISupportInitialize

        Private _list As New List(Of Object)
        Private _loaded As Boolean
        Private _session As Session
        Private _objectType As Type
        Private _criteria As CriteriaOperator
        Private _sorting As New SortingCollection
        Private _loadingEnabled As Boolean = True
        Private ReadOnly _owner As XPBaseObject
        Private ReadOnly _ownerMember As XPMemberInfo
        Private _listChanged As ListChangedEventHandler
        ' The session whose object changes the list passes on, while it is loaded and has listeners.
        Private _watched As Session

        ''' <summary>A change of one of its objects comes as ItemChanged, as long as something listens.</summary>
        Public Custom Event ListChanged As ListChangedEventHandler Implements IBindingList.ListChanged
            AddHandler(value As ListChangedEventHandler)
                _listChanged = CType([Delegate].Combine(_listChanged, value), ListChangedEventHandler)
                Watch()
            End AddHandler
            RemoveHandler(value As ListChangedEventHandler)
                _listChanged = CType([Delegate].Remove(_listChanged, value), ListChangedEventHandler)
                Watch()
            End RemoveHandler
            RaiseEvent(sender As Object, e As ListChangedEventArgs)
                If _listChanged IsNot Nothing Then _listChanged.Invoke(sender, e)
            End RaiseEvent
        End Event

        Private Sub Watch()
            Dim target As Session = If(_listChanged IsNot Nothing AndAlso _loaded, If(_session, XpoDefault.Session), Nothing)
            If target Is _watched Then Return
            If _watched IsNot Nothing Then RemoveHandler _watched.ObjectChanged, AddressOf ObjectChanged
            _watched = target
            If target IsNot Nothing Then AddHandler target.ObjectChanged, AddressOf ObjectChanged
        End Sub

        Private Sub ObjectChanged(sender As Object, e As EventArgs)
            Dim index = If(_loaded, _list.IndexOf(sender), -1)
            If index >= 0 Then RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemChanged, index))
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            _listChanged = Nothing
            Watch()
            MyBase.Dispose(disposing)
        End Sub

        Public Property DisplayableProperties As String
        Public Property DeleteObjectOnRemove As Boolean
        Public Property BindingBehavior As CollectionBindingBehavior = CollectionBindingBehavior.Default

        Protected Sub New()
        End Sub

        Friend Sub New(session As Session, owner As XPBaseObject, member As XPMemberInfo)
            _session = session
            _owner = owner
            _ownerMember = member
            _objectType = member.ElementType
        End Sub

        Friend Sub Init(session As Session, objectType As Type, criteria As CriteriaOperator, loadingEnabled As Boolean)
            _session = session
            _objectType = objectType
            _criteria = criteria
            _loadingEnabled = loadingEnabled
        End Sub

        Public Property Session As Session
            Get
                If _session Is Nothing Then _session = XpoDefault.Session
                Return _session
            End Get
            Set(value As Session)
                _session = value
                Watch()
                Invalidate()
            End Set
        End Property

        Public Property ObjectType As Type
            Get
                Return _objectType
            End Get
            Set(value As Type)
                _objectType = value
                Invalidate()
            End Set
        End Property

        Public Property Criteria As CriteriaOperator
            Get
                Return _criteria
            End Get
            Set(value As CriteriaOperator)
                _criteria = value
                Invalidate()
            End Set
        End Property

        Public WriteOnly Property CriteriaString As String
            Set(value As String)
                Criteria = CriteriaOperator.Parse(value)
            End Set
        End Property

        Public Property Sorting As SortingCollection
            Get
                Return _sorting
            End Get
            Set(value As SortingCollection)
                _sorting = If(value, New SortingCollection)
                If _loaded Then
                    SortList()
                    OnReset()
                End If
            End Set
        End Property

        Public Property LoadingEnabled As Boolean
            Get
                Return _loadingEnabled
            End Get
            Set(value As Boolean)
                _loadingEnabled = value
                Invalidate()
            End Set
        End Property

        Friend ReadOnly Property IsLoaded As Boolean
            Get
                Return _loaded
            End Get
        End Property

        Private Sub EnsureLoaded()
            If _loaded Then Return
            If _owner IsNot Nothing Then
                _list = Session.AssociationList(_owner, _ownerMember)
            ElseIf _loadingEnabled AndAlso _objectType IsNot Nothing Then
                ' With no database open yet there is nothing to load; the next access tries again.
                If Session.Layer Is Nothing Then Return
                _list = Session.Query(_objectType, Criteria).Cast(Of Object)().ToList()
            End If
            _loaded = True
            SortList()
            Watch()
        End Sub

        Private Sub SortList()
            Dim ordered As IOrderedEnumerable(Of Object) = Nothing
            Dim byValue = Comparer(Of Object).Create(AddressOf ValueCompare.Compare)
            For Each sp In _sorting
                Dim path = sp.PropertyName
                Dim key As Func(Of Object, Object) = Function(o) ObjectPath.GetValue(o, path)
                ordered = If(ordered Is Nothing, _list.OrderBy(key, byValue), ordered.ThenBy(key, byValue))
            Next
            If ordered IsNot Nothing Then _list = ordered.ToList()
        End Sub

        ''' <summary>Loads again on the next access.</summary>
        Friend Sub Invalidate()
            If Not _loaded Then Return
            _loaded = False
            OnReset()
        End Sub

        Public Sub Reload()
            _loaded = False
            EnsureLoaded()
            OnReset()
        End Sub

        Private Sub OnReset()
            RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.Reset, -1))
        End Sub

        Friend Sub InternalAdd(obj As Object)
            If _list.Contains(obj) Then Return
            _list.Add(obj)
            RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemAdded, _list.Count - 1))
        End Sub

        Friend Sub InternalRemove(obj As Object)
            Dim index = _list.IndexOf(obj)
            If index < 0 Then Return
            _list.RemoveAt(index)
            RaiseEvent ListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemDeleted, index))
        End Sub

        Private Function BackReference() As XPMemberInfo
            Return XPClassInfo.Get(_objectType).FindAssociation(_ownerMember.AssociationName)
        End Function

        ''' <summary>On a collection property this also sets the object's reference to the owner.</summary>
        Public Function Add(newObject As Object) As Integer Implements IList.Add
            EnsureLoaded()
            If _owner IsNot Nothing Then BackReference().Property.SetValue(newObject, _owner, Nothing)
            InternalAdd(newObject)
            Return _list.IndexOf(newObject)
        End Function

        Public Sub AddRange(objects As IEnumerable)
            For Each obj In objects.Cast(Of Object)().ToList()
                Add(obj)
            Next
        End Sub

        Public Sub Remove(theObject As Object) Implements IList.Remove
            EnsureLoaded()
            If _owner IsNot Nothing Then BackReference().Property.SetValue(theObject, Nothing, Nothing)
            InternalRemove(theObject)
            If DeleteObjectOnRemove Then CType(theObject, XPBaseObject).Delete()
        End Sub

        Public ReadOnly Property Count As Integer Implements ICollection.Count
            Get
                EnsureLoaded()
                Return _list.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As Object
            Get
                EnsureLoaded()
                Return _list(index)
            End Get
        End Property

        Public Function [Object](index As Integer) As Object
            Return Item(index)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            EnsureLoaded()
            Return _list.ToArray().GetEnumerator()
        End Function

        Private Property IList_Item(index As Integer) As Object Implements IList.Item
            Get
                Return Item(index)
            End Get
            Set(value As Object)
                Throw New NotSupportedException()
            End Set
        End Property

        Private Sub Clear() Implements IList.Clear
            For Each obj In _list.ToList()
                Remove(obj)
            Next
        End Sub

        Private Function Contains(value As Object) As Boolean Implements IList.Contains
            EnsureLoaded()
            Return _list.Contains(value)
        End Function

        Private Function IndexOf(value As Object) As Integer Implements IList.IndexOf
            EnsureLoaded()
            Return _list.IndexOf(value)
        End Function

        Private Sub Insert(index As Integer, value As Object) Implements IList.Insert
            Add(value)
        End Sub

        Private Sub RemoveAt(index As Integer) Implements IList.RemoveAt
            Remove(Item(index))
        End Sub

        Private ReadOnly Property IsReadOnly As Boolean = False Implements IList.IsReadOnly

        Private ReadOnly Property IsFixedSize As Boolean = False Implements IList.IsFixedSize

        Private Sub CopyTo(array As Array, index As Integer) Implements ICollection.CopyTo
            EnsureLoaded()
            _list.ToArray().CopyTo(array, index)
        End Sub

        Private ReadOnly Property SyncRoot As Object Implements ICollection.SyncRoot
            Get
                Return Me
            End Get
        End Property

        Private ReadOnly Property IsSynchronized As Boolean = False Implements ICollection.IsSynchronized

        ''' <summary>A new object of ObjectType in the collection's session, added to it.</summary>
        Private Function AddNew() As Object Implements IBindingList.AddNew
            Dim obj = Activator.CreateInstance(_objectType, New Object() {Session})
            Add(obj)
            Return obj
        End Function

        Private ReadOnly Property AllowEdit As Boolean = True Implements IBindingList.AllowEdit

        Private ReadOnly Property AllowNew As Boolean Implements IBindingList.AllowNew
            Get
                Return (BindingBehavior And CollectionBindingBehavior.AllowNew) <> 0
            End Get
        End Property

        Private ReadOnly Property AllowRemove As Boolean Implements IBindingList.AllowRemove
            Get
                Return (BindingBehavior And CollectionBindingBehavior.AllowRemove) <> 0
            End Get
        End Property

        Private ReadOnly Property SupportsChangeNotification As Boolean = True Implements IBindingList.SupportsChangeNotification

        Private ReadOnly Property SupportsSearching As Boolean = False Implements IBindingList.SupportsSearching

        Private ReadOnly Property SupportsSorting As Boolean = False Implements IBindingList.SupportsSorting

        Private ReadOnly Property IsSorted As Boolean = False Implements IBindingList.IsSorted

        Private ReadOnly Property IBindingList_SortProperty As PropertyDescriptor Implements IBindingList.SortProperty

        Private ReadOnly Property IBindingList_SortDirection As ListSortDirection = ListSortDirection.Ascending Implements IBindingList.SortDirection

        Private Sub AddIndex(prop As PropertyDescriptor) Implements IBindingList.AddIndex
        End Sub

        Private Sub RemoveIndex(prop As PropertyDescriptor) Implements IBindingList.RemoveIndex
        End Sub

        Private Sub ApplySort(prop As PropertyDescriptor, direction As ListSortDirection) Implements IBindingList.ApplySort
            Throw New NotSupportedException()
        End Sub

        Private Sub RemoveSort() Implements IBindingList.RemoveSort
            Throw New NotSupportedException()
        End Sub

        Private Function Find(prop As PropertyDescriptor, key As Object) As Integer Implements IBindingList.Find
            Throw New NotSupportedException()
        End Function

        ''' <summary>
        ''' The DisplayableProperties (names, dotted paths such as Patient.LastName, "This", "Patient!"
        ''' and "Patient!Key"), else every public property of ObjectType. Other paths are found by name.
        ''' </summary>
        Private Function GetItemProperties(listAccessors As PropertyDescriptor()) As PropertyDescriptorCollection Implements ITypedList.GetItemProperties
            If _objectType Is Nothing Then Return New PropertyDescriptorCollection(Nothing)
            Dim names As IEnumerable(Of String)
            If String.IsNullOrEmpty(DisplayableProperties) Then
                names = _objectType.GetProperties(BindingFlags.Public Or BindingFlags.Instance).
                    Where(Function(p) p.GetIndexParameters().Length = 0 AndAlso (p.Name = "Oid" OrElse p.DeclaringType.Assembly IsNot GetType(XPBaseObject).Assembly) AndAlso
                                      Not GetType(XPBaseCollection).IsAssignableFrom(p.PropertyType)).
                    Select(Function(p) p.Name).Distinct()
            Else
                names = DisplayableProperties.Split(";"c)
            End If
            Return New PathDescriptorCollection(_objectType, names)
        End Function

        Private Function GetListName(listAccessors As PropertyDescriptor()) As String Implements ITypedList.GetListName
            Return ""
        End Function

        Private Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Private Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class XPCollection
        Inherits XPBaseCollection

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Sub New(objType As Type)
            Init(Nothing, objType, Nothing, True)
        End Sub

        Public Sub New(objType As Type, criteria As CriteriaOperator)
            Init(Nothing, objType, criteria, True)
        End Sub

        Public Sub New(session As Session, objType As Type)
            Init(session, objType, Nothing, True)
        End Sub

        Public Sub New(session As Session, objType As Type, criteria As CriteriaOperator, ParamArray sortProperties As SortProperty())
            Init(session, objType, criteria, True)
            Sorting.AddRange(sortProperties)
        End Sub

        Public Sub New(session As Session, objType As Type, loadingEnabled As Boolean)
            Init(session, objType, Nothing, loadingEnabled)
        End Sub
    End Class

    Public Class XPCollection(Of T)
        Inherits XPBaseCollection
        Implements IEnumerable(Of T)

        Public Sub New(session As Session, criteria As CriteriaOperator)
            Init(session, GetType(T), criteria, True)
        End Sub

        Friend Sub New(session As Session, owner As XPBaseObject, member As XPMemberInfo)
            MyBase.New(session, owner, member)
        End Sub

        Default Public Shadows ReadOnly Property Item(index As Integer) As T
            Get
                Return CType(MyBase.Item(index), T)
            End Get
        End Property

        Public Shadows Iterator Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
            Dim items = MyBase.GetEnumerator()
            While items.MoveNext()
                Yield CType(items.Current, T)
            End While
        End Function
    End Class

    ''' <summary>Descriptors of the listed paths; a path not listed is made when it is looked up by name.</summary>
    Friend Class PathDescriptorCollection
        Inherits PropertyDescriptorCollection
        Private ReadOnly _type As Type

        Public Sub New(type As Type, names As IEnumerable(Of String))
            MyBase.New(names.Select(Function(n) n.Trim()).Where(Function(n) ObjectPath.GetPathType(type, n) IsNot GetType(Object)).
                       Select(Function(n) CType(New PathDescriptor(type, n), PropertyDescriptor)).ToArray())
            _type = type
        End Sub

        Public Overrides Function Find(name As String, ignoreCase As Boolean) As PropertyDescriptor
            Dim found = MyBase.Find(name, ignoreCase)
            If found Is Nothing AndAlso Not String.IsNullOrEmpty(name) AndAlso ObjectPath.GetPathType(_type, name) IsNot GetType(Object) Then
                found = New PathDescriptor(_type, name)
            End If
            Return found
        End Function

        Default Public Overrides ReadOnly Property Item(name As String) As PropertyDescriptor
            Get
                Return Find(name, False)
            End Get
        End Property
    End Class

    Friend Class PathDescriptor
        Inherits PropertyDescriptor
        Private ReadOnly _componentType As Type
        Private ReadOnly _propertyType As Type

        Public Sub New(componentType As Type, path As String)
            MyBase.New(path, Nothing)
            _componentType = componentType
            _propertyType = ObjectPath.GetPathType(componentType, path)
        End Sub

        Public Overrides ReadOnly Property ComponentType As Type
            Get
                Return _componentType
            End Get
        End Property

        Public Overrides ReadOnly Property PropertyType As Type
            Get
                Return _propertyType
            End Get
        End Property

        Public Overrides ReadOnly Property IsReadOnly As Boolean
            Get
                If Name.Contains(".") OrElse Name.Contains("!") Then Return True
                Dim p = ObjectPath.FindProperty(_componentType, Name, False)
                Return p Is Nothing OrElse Not p.CanWrite
            End Get
        End Property

        Public Overrides Function GetValue(component As Object) As Object
            If component Is Nothing Then Return Nothing
            Return ObjectPath.GetValue(component, Name)
        End Function

        ''' <summary>Sets the member; an object outside a UnitOfWork is then saved, as a grid's row edit does.</summary>
        Public Overrides Sub SetValue(component As Object, value As Object)
            ObjectPath.SetValue(component, Name, value)
            Dim obj = TryCast(component, XPBaseObject)
            If obj IsNot Nothing AndAlso Not TypeOf obj.Session Is UnitOfWork AndAlso Not obj.IsDeleted Then obj.Save()
            OnValueChanged(component, EventArgs.Empty)
        End Sub

        Public Overrides Function CanResetValue(component As Object) As Boolean
            Return False
        End Function

        Public Overrides Sub ResetValue(component As Object)
        End Sub

        Public Overrides Function ShouldSerializeValue(component As Object) As Boolean
            Return False
        End Function
    End Class
End Namespace

Namespace DevExpress.Xpo.Metadata

    ''' <summary>What the stand-in knows of a persistent class: its table, members and collections.</summary>
    Public Class XPClassInfo
        Private Shared ReadOnly Infos As New Dictionary(Of Type, XPClassInfo)
        Private Shared ReadOnly Types As New Dictionary(Of String, Type)
        Private ReadOnly _classType As Type
        Friend ReadOnly TableName As String
        Friend ReadOnly Members As New List(Of XPMemberInfo)
        Friend ReadOnly Collections As New List(Of XPMemberInfo)

        Public ReadOnly Property ClassType As Type
            Get
                Return _classType
            End Get
        End Property

        Friend Shared Function [Get](type As Type) As XPClassInfo
            SyncLock Infos
                Dim info As XPClassInfo = Nothing
                If Not Infos.TryGetValue(type, info) Then
                    info = New XPClassInfo(type)
                    Infos(type) = info
                End If
                Return info
            End SyncLock
        End Function

        ''' <summary>The class of a stored row, looked up by full name in the loaded assemblies.</summary>
        Friend Shared Function FindType(fullName As String) As Type
            SyncLock Types
                Dim found As Type = Nothing
                If Not Types.TryGetValue(fullName, found) Then
                    found = AppDomain.CurrentDomain.GetAssemblies().Select(Function(a) a.GetType(fullName, False)).FirstOrDefault(Function(t) t IsNot Nothing)
                    If found IsNot Nothing Then Types(fullName) = found
                End If
                Return found
            End SyncLock
        End Function

        Private Sub New(type As Type)
            _classType = type
            Dim stub = GetType(XPBaseObject).Assembly
            Dim root = type
            While root.BaseType IsNot Nothing AndAlso root.BaseType.Assembly IsNot stub AndAlso GetType(XPBaseObject).IsAssignableFrom(root.BaseType)
                root = root.BaseType
            End While
            TableName = root.Name
            Dim names As New HashSet(Of String)
            For Each p In type.GetProperties(BindingFlags.Public Or BindingFlags.Instance)
                If p.DeclaringType.Assembly Is stub OrElse p.GetIndexParameters().Length > 0 Then Continue For
                If p.IsDefined(GetType(NonPersistentAttribute), True) OrElse Not names.Add(p.Name) Then Continue For
                If GetType(XPBaseCollection).IsAssignableFrom(p.PropertyType) Then
                    If p.IsDefined(GetType(AssociationAttribute), True) Then Collections.Add(New XPMemberInfo(p))
                ElseIf p.CanRead AndAlso p.GetSetMethod() IsNot Nothing Then
                    Members.Add(New XPMemberInfo(p))
                End If
            Next
        End Sub

        Friend Function FindMember(name As String) As XPMemberInfo
            Return Members.FirstOrDefault(Function(m) m.Name = name)
        End Function

        Friend Function FindCollection(name As String) As XPMemberInfo
            Return Collections.First(Function(m) m.Name = name)
        End Function

        ''' <summary>The reference member on this class's side of the association.</summary>
        Friend Function FindAssociation(associationName As String) As XPMemberInfo
            Return Members.First(Function(m) m.AssociationName = associationName)
        End Function
    End Class

    Friend Class XPMemberInfo
        Public ReadOnly Name As String
        Public ReadOnly [Property] As PropertyInfo
        Public ReadOnly IsReference As Boolean
        Public ReadOnly AssociationName As String
        Public ReadOnly Aggregated As Boolean
        Public ReadOnly ColumnType As DBColumnType
        Public ReadOnly Size As Integer
        ''' <summary>For a collection property, the class of its objects.</summary>
        Public ReadOnly ElementType As Type

        Public Sub New(p As PropertyInfo)
            Name = p.Name
            [Property] = p
            IsReference = GetType(XPBaseObject).IsAssignableFrom(p.PropertyType)
            AssociationName = p.GetCustomAttributes(GetType(AssociationAttribute), True).Cast(Of AssociationAttribute)().Select(Function(a) a.Name).FirstOrDefault()
            Aggregated = p.IsDefined(GetType(AggregatedAttribute), True)
            ColumnType = AccessConnectionProvider.ColumnTypeOf(p.PropertyType)
            If p.PropertyType Is GetType(String) Then
                Size = p.GetCustomAttributes(GetType(SizeAttribute), True).Cast(Of SizeAttribute)().Select(Function(a) a.Size).DefaultIfEmpty(100).First()
            ElseIf p.PropertyType Is GetType(Char) Then
                Size = 1
            End If
            If p.PropertyType.IsGenericType Then ElementType = p.PropertyType.GetGenericArguments()(0)
        End Sub
    End Class
End Namespace
