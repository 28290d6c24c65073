' Replaces the maker's LA/clinic controller (TALMEBEX.LAClinicCountiesController): local agencies and clinics from the data store.
Imports System.Xml.Serialization
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.LAClinicCountiesController.Interface.BusinessEntities
Imports TALMEBEX.LAClinicCountiesController.Interface.Services
Imports TALMEBEX.Services

Namespace TALMEBEX.LAClinicCountiesController.Interface.BusinessEntities

    Public Class cLocalAgency
        Public Property ID As Guid
        Public Property Name As String
        Public Property FFLocalAgencyID As Integer
        <XmlIgnore()> Public Property cClinicListList As New ClientList(Of cClinicList)
    End Class

    Public Class cClinicList
        Public Property ID As Guid
        Public Property LA_ID As Guid
        Public Property Name As String
        Public Property FFClinicID As Integer
        Public Property InventoryPointIn As Boolean?

        Public ReadOnly Property ClinicFFID_ClinicName As String
            Get
                Return FFClinicID.ToString() & " " & Name
            End Get
        End Property
    End Class

End Namespace

Namespace TALMEBEX.LAClinicCountiesController.Interface.Services

    ''' <summary>
    ''' The Boolean options are the callers' flags; the stand-in answers the same for all of them.
    ''' </summary>
    Public Interface ILocalAgencyService
        Function GetLocalAgencies(Optional ByVal option1 As Boolean = False, Optional ByVal option2 As Boolean = False) As ClientList(Of cLocalAgency)
        Function GetMyLocalAgencies(Optional ByVal option1 As Boolean = False, Optional ByVal option2 As Boolean = False, Optional ByVal option3 As Boolean = False) As ClientList(Of cLocalAgency)
        Function GetMyClinics(Optional ByVal option1 As Boolean = False, Optional ByVal option2 As Boolean = False) As ClientList(Of cClinicList)
        Function GetClinics() As ClientList(Of cClinicList)
        Function GetLocalAgency(ByVal laId As Guid) As cLocalAgency
        Function GetClinic(ByVal clinicId As Guid) As cClinicList
        Function GetLAIDLAName(ByVal id As Guid) As String
        Function GetClinicIDClinicName(ByVal clinicId As Guid) As String
    End Interface

End Namespace

Namespace TALMEBEX.LAClinicCountiesController.Services

    ''' <summary>
    ''' "My" agencies are the signed-in person's LocalAgencyIDs; "my" clinics are their clinics.
    ''' </summary>
    Public Class LocalAgencyService
        Implements ILocalAgencyService

        Public Function GetLocalAgencies(Optional ByVal option1 As Boolean = False, Optional ByVal option2 As Boolean = False) As ClientList(Of cLocalAgency) Implements ILocalAgencyService.GetLocalAgencies
            Return New ClientList(Of cLocalAgency)(DataStore.Load().LocalAgencies)
        End Function

        Public Function GetMyLocalAgencies(Optional ByVal option1 As Boolean = False, Optional ByVal option2 As Boolean = False, Optional ByVal option3 As Boolean = False) As ClientList(Of cLocalAgency) Implements ILocalAgencyService.GetMyLocalAgencies
            Dim store = DataStore.Load()
            Return New ClientList(Of cLocalAgency)(store.LocalAgencies.Where(Function(la) store.IsMyAgency(la.ID)))
        End Function

        Public Function GetMyClinics(Optional ByVal option1 As Boolean = False, Optional ByVal option2 As Boolean = False) As ClientList(Of cClinicList) Implements ILocalAgencyService.GetMyClinics
            Dim store = DataStore.Load()
            Return New ClientList(Of cClinicList)(store.Clinics.Where(Function(c) store.IsMyAgency(c.LA_ID)))
        End Function

        Public Function GetClinics() As ClientList(Of cClinicList) Implements ILocalAgencyService.GetClinics
            Return New ClientList(Of cClinicList)(DataStore.Load().Clinics)
        End Function

        Public Function GetLocalAgency(ByVal laId As Guid) As cLocalAgency Implements ILocalAgencyService.GetLocalAgency
            Return DataStore.Load().LocalAgencies.FirstOrDefault(Function(la) la.ID = laId)
        End Function

        Public Function GetClinic(ByVal clinicId As Guid) As cClinicList Implements ILocalAgencyService.GetClinic
            Return DataStore.Load().Clinics.FirstOrDefault(Function(c) c.ID = clinicId)
        End Function

        ''' <summary>
        ''' The FF id and name of the agency with this ID, or of the clinic's agency when a clinic ID is given.
        ''' </summary>
        Public Function GetLAIDLAName(ByVal id As Guid) As String Implements ILocalAgencyService.GetLAIDLAName
            Dim store = DataStore.Load()
            Dim clinic = store.Clinics.FirstOrDefault(Function(c) c.ID = id)
            Dim laId = If(clinic Is Nothing, id, clinic.LA_ID)
            Dim la = store.LocalAgencies.FirstOrDefault(Function(item) item.ID = laId)
            Return If(la Is Nothing, String.Empty, la.FFLocalAgencyID.ToString() & " " & la.Name)
        End Function

        Public Function GetClinicIDClinicName(ByVal clinicId As Guid) As String Implements ILocalAgencyService.GetClinicIDClinicName
            Dim clinic = GetClinic(clinicId)
            Return If(clinic Is Nothing, String.Empty, clinic.ClinicFFID_ClinicName)
        End Function

    End Class

End Namespace
