' Replaces the maker's database behind the services: one XML file (TALMEBEX_DATA, or a working copy of the shipped seed), plus the host's service registration.
Imports System.IO
Imports System.Xml.Serialization
Imports Microsoft.Practices.CompositeUI
Imports TALMEBEX.CardReaderTextController.Interface.BusinessEntities
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.LAClinicCountiesController.Interface.BusinessEntities
Imports TALMEBEX.Services.Operations.BusinessObjects
Imports TALMEBEX.SystemParameterController.Interface.BusinessEntities
Imports TALMEBEX.UserController.Interface.BusinessEntities

Namespace TALMEBEX.Services

    Public Class StoredStaffPerson
        Inherits cStaffPerson
        ''' <summary>The LA and clinic the person signs in at.</summary>
        Public Property LAID As Guid
        Public Property ClinicID As Guid
        ''' <summary>The person's own agencies (with all their clinics).</summary>
        Public Property LocalAgencyIDs As New List(Of Guid)
    End Class

    Public Class StoredPermission
        Public Property UserID As String
        Public Property ViewName As String
        Public Property ViewLevel As Level
        Public Property UpdateLevel As Level
    End Class

    ''' <summary>
    ''' Every table of the data file. Load gives the file's current content (re-read when the file
    ''' or TALMEBEX_DATA changes); Read/Write serve the operations server's saves.
    ''' </summary>
    <XmlRoot("TalmebexData")>
    Public Class DataStore
        Public Property LocalAgencies As New List(Of cLocalAgency)
        Public Property Clinics As New List(Of cClinicList)
        Public Property StaffPersons As New List(Of StoredStaffPerson)
        Public Property Permissions As New List(Of StoredPermission)
        Public Property ErrorMessages As New List(Of cErrorMessage)
        Public Property CodeTypes As New List(Of cCodeType)
        Public Property SystemParameters As New List(Of cSystemParameter)
        Public Property CardReaderTexts As New List(Of cCardReaderTextReadOnly)
        Public Property Thresholds As New List(Of EBTStockLocalThreshold)
        Public Property Shipments As New List(Of EBTStockStateShipment)
        Public Property Cards As New List(Of EBTCard)
        Public Property Adjustments As New List(Of EBTStockLocalAdjustment)

        Private Shared ReadOnly _serializer As New XmlSerializer(GetType(DataStore))
        Private Shared _cached As DataStore
        Private Shared _cachedKey As String

        ''' <summary>The seed file shipped next to this assembly.</summary>
        Public Shared ReadOnly Property SeedFile As String
            Get
                Return Path.Combine(Path.GetDirectoryName(GetType(DataStore).Assembly.Location), "TALMEBEX.Seed.xml")
            End Get
        End Property

        ''' <summary>
        ''' TALMEBEX_DATA, or the working copy in the application-data folder; a missing file starts as a copy of the seed.
        ''' </summary>
        Public Shared Function DataFile() As String
            Dim file As String = Environment.GetEnvironmentVariable("TALMEBEX_DATA")
            If String.IsNullOrEmpty(file) Then
                file = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "TALMEBEX", "TALMEBEX.Data.xml")
            End If
            If Not IO.File.Exists(file) Then
                Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(file)))
                IO.File.Copy(SeedFile, file)
            End If
            Return file
        End Function

        Public Shared Function Load() As DataStore
            Dim file As String = DataFile()
            Dim info As New FileInfo(file)
            Dim key As String = file & "|" & info.LastWriteTimeUtc.Ticks & "|" & info.Length
            SyncLock _serializer
                If key <> _cachedKey Then
                    _cached = Read(file)
                    _cachedKey = key
                End If
                Return _cached
            End SyncLock
        End Function

        Public Shared Function Read(ByVal file As String) As DataStore
            Dim store As DataStore
            Using stream As New FileStream(file, FileMode.Open, FileAccess.Read)
                store = CType(_serializer.Deserialize(stream), DataStore)
            End Using
            For Each la In store.LocalAgencies
                la.cClinicListList.AddRange(store.Clinics.Where(Function(c) c.LA_ID = la.ID))
            Next
            Return store
        End Function

        Public Sub Write(ByVal file As String)
            SyncLock _serializer
                Using stream As New FileStream(file, FileMode.Create, FileAccess.Write)
                    _serializer.Serialize(stream, Me)
                End Using
                _cachedKey = Nothing
            End SyncLock
        End Sub

        ''' <summary>
        ''' The person TALMEBEX_USER names; unset: the first person with a State-level view.
        ''' </summary>
        Public ReadOnly Property SignedIn As StoredStaffPerson
            Get
                Dim userId As String = Environment.GetEnvironmentVariable("TALMEBEX_USER")
                If String.IsNullOrEmpty(userId) Then
                    Return StaffPersons.FirstOrDefault(Function(p) Permissions.Any(Function(x) x.UserID = p.UserID AndAlso x.ViewLevel = Level.State))
                End If
                Return StaffPersons.FirstOrDefault(Function(p) String.Equals(p.UserID, userId, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property

        Public Function IsMyAgency(ByVal laId As Guid) As Boolean
            Dim person = SignedIn
            Return person IsNot Nothing AndAlso person.LocalAgencyIDs.Contains(laId)
        End Function

        Public Function Permission(ByVal viewName As String) As StoredPermission
            Dim person = SignedIn
            If person Is Nothing Then Return Nothing
            Return Permissions.FirstOrDefault(Function(p) p.UserID = person.UserID AndAlso p.ViewName = viewName)
        End Function

    End Class

    ''' <summary>
    ''' What the host shell (and the tests) call to hand every service of this project to a WorkItem.
    ''' </summary>
    Public NotInheritable Class HostServices

        Private Sub New()
        End Sub

        Public Shared Sub AddTo(ByVal workItem As WorkItem)
            workItem.Services.Add(Of LAClinicCountiesController.Interface.Services.ILocalAgencyService)(New LAClinicCountiesController.Services.LocalAgencyService())
            workItem.Services.Add(Of SecurityController.Interface.Services.ISecurityService)(New SecurityController.Services.SecurityService())
            workItem.Services.Add(Of ErrorMessageController.Interface.Services.IErrorMessageService)(New ErrorMessageController.Services.ErrorMessageService())
            workItem.Services.Add(Of CodeController.Interface.Services.ICodeService)(New CodeController.Services.CodeService())
            workItem.Services.Add(Of SystemParameterController.Interface.Services.ISystemParameterService)(New SystemParameterController.Services.SystemParameterService())
            workItem.Services.Add(Of LoginController.Interface.Services.ILoginService)(New LoginController.Services.LoginService())
            workItem.Services.Add(Of UserController.Interface.Services.IUserService)(New UserController.Services.UserService())
            workItem.Services.Add(Of CardReaderTextController.Interface.Services.ICardReaderTextService)(New CardReaderTextController.Services.CardReaderTextService())
            workItem.Services.Add(Of EDISController.Interface.Services.IEDISService)(New EDISController.Services.EDISService())
            workItem.Services.Add(Of OperationProxyService.Services.IOperationProxyService)(New OperationProxyService.OperationServices.OperationServer())
        End Sub

    End Class

End Namespace
