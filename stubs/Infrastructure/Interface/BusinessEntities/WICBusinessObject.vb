' Replaces the maker's TALMEBEX.Infrastructure.Interface.BusinessEntities.WICBusinessObject: the common base of the client entities.
Imports System.Reflection
Imports System.Runtime.CompilerServices

Namespace TALMEBEX.Infrastructure.Interface.BusinessEntities

    ''' <summary>
    ''' Common base of every client entity: new/changed state, the loaded values that change
    ''' tracking compares with, the audit stamps and property change notification.
    ''' </summary>
    Public MustInherit Class WICBusinessObject
        Implements INotifyPropertyChanged

        Private ReadOnly _isNew As Boolean
        Private ReadOnly _originalValues As New Dictionary(Of String, Object)

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub New()
            Me.New(False)
        End Sub

        Protected Sub New(ByVal isNew As Boolean)
            _isNew = isNew
        End Sub

#Region "State"

        Public ReadOnly Property isNew As Boolean
            Get
                Return _isNew
            End Get
        End Property

        ''' <summary>
        ''' True when a property named by a key of OriginalValues no longer holds the stored value.
        ''' </summary>
        Public ReadOnly Property isChanged As Boolean
            Get
                Dim myType As Type = Me.GetType()
                For Each entry As KeyValuePair(Of String, Object) In _originalValues
                    Dim prop As PropertyInfo = PropertyLookup.Find(myType, entry.Key)
                    If prop IsNot Nothing AndAlso Not Object.Equals(prop.GetValue(Me, Nothing), entry.Value) Then Return True
                Next
                Return False
            End Get
        End Property

        Public ReadOnly Property OriginalValues As Dictionary(Of String, Object)
            Get
                Return _originalValues
            End Get
        End Property

#End Region

#Region "Audit"

        Public Property ID As Guid
        Public Property InsertStfpID As Guid
        Public Property InsertDt As DateTime
        Public Property LocalInsertDt As DateTime
        Public Property ModifyStfpID As Guid
        Public Property ModifiedUserName As String
        Public Property ModifyDt As DateTime
        Public Property ModifiedDate As String
        Public Property LocalModifiedDt As DateTime
        Public Property LocalModifiedDate As String

#End Region

#Region "Change notification"

        ''' <summary>
        ''' Assigns the value and raises PropertyChanged when it differs; returns whether it changed.
        ''' </summary>
        Protected Function SetProperty(Of TValue)(ByRef field As TValue, ByVal value As TValue, <CallerMemberName> Optional ByVal propertyName As String = Nothing) As Boolean
            If EqualityComparer(Of TValue).Default.Equals(field, value) Then Return False
            field = value
            OnPropertyChanged(propertyName)
            Return True
        End Function

        Protected Sub OnPropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub

#End Region

    End Class

End Namespace
