' Replaces the maker's TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList: a List that finds items by property values.
Imports System.Reflection

Namespace TALMEBEX.Infrastructure.Interface.BusinessEntities

    ''' <summary>
    ''' A list of client entities. The Find methods take a Hashtable of property name (matched
    ''' ignoring case) to value (compared with Object.Equals); an item matches when all pairs do.
    ''' </summary>
    Public Class ClientList(Of T)
        Inherits List(Of T)

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of T))
            MyBase.New(If(items, Enumerable.Empty(Of T)()))
        End Sub

        Public Sub FindFirstInTheList(ByVal criteria As Hashtable, ByRef item As T)
            item = FindFirstInTheList(criteria)
        End Sub

        Public Function FindFirstInTheList(ByVal criteria As Hashtable) As T
            For Each candidate As T In Me
                If Matches(candidate, criteria) Then Return candidate
            Next
            Return Nothing
        End Function

        Public Function FindIntheList(ByVal criteria As Hashtable) As ClientList(Of T)
            Dim result As New ClientList(Of T)
            FindIntheList(criteria, result)
            Return result
        End Function

        Public Sub FindIntheList(ByVal criteria As Hashtable, ByVal list As ClientList(Of T))
            For Each candidate As T In Me
                If Matches(candidate, criteria) Then list.Add(candidate)
            Next
        End Sub

        Private Shared Function Matches(ByVal candidate As T, ByVal criteria As Hashtable) As Boolean
            If candidate Is Nothing Then Return False
            Dim itemType As Type = candidate.GetType()
            For Each entry As DictionaryEntry In criteria
                Dim prop As PropertyInfo = PropertyLookup.Find(itemType, CStr(entry.Key))
                If prop Is Nothing OrElse Not Object.Equals(prop.GetValue(candidate, Nothing), entry.Value) Then Return False
            Next
            Return True
        End Function

    End Class

    Friend Module PropertyLookup

        ''' <summary>The readable, non-indexed public property of that name (ignoring case), the most derived first.</summary>
        Friend Function Find(ByVal type As Type, ByVal name As String) As PropertyInfo
            Do While type IsNot Nothing
                Dim prop As PropertyInfo = type.GetProperty(name, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase Or BindingFlags.DeclaredOnly)
                If prop IsNot Nothing AndAlso prop.CanRead AndAlso prop.GetIndexParameters().Length = 0 Then Return prop
                type = type.BaseType
            Loop
            Return Nothing
        End Function

    End Module

End Namespace
