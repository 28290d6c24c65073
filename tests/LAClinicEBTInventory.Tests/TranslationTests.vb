Imports System.IO
Imports Microsoft.Practices.CompositeUI
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.LAClinicEBTInventory
Imports TALMEBEX.LAClinicEBTInventory.Interface.BusinessEntities
Imports TALMEBEX.LoginController.Services
Imports TALMEBEX.Services
Imports TALMEBEX.Services.Operations.BusinessObjects

''' <summary>
''' What a Save sends: the dates, the audit stamps and the rows that need saving.
''' </summary>
Public Class TranslationTests
    Implements IDisposable

    ''' <summary>
    ''' Path.GetTempFileName already creates an empty file, so the copy in the constructor must
    ''' overwrite it; xUnit builds a new instance for each test case, so each case gets its own data
    ''' file.
    ''' </summary>
    Private ReadOnly _dataFile As String = Path.GetTempFileName()
    Private ReadOnly _translator As IEntityTranslatorService
    ''' <summary>
    ''' The offset of 345 minutes is not a whole hour, so a translation that keeps the instant but
    ''' changes the offset fails the offset check in the date test.
    ''' </summary>
    Private Shared ReadOnly Saved As New DateTimeOffset(2015, 6, 22, 7, 45, 0, TimeSpan.FromMinutes(345))
    Private Shared ReadOnly Edited As New DateTimeOffset(2015, 7, 1, 9, 30, 0, TimeSpan.FromHours(-4))

    Public Sub New()
        ' The tests work on a copy, so saves during a test leave the seed file unchanged.
        File.Copy(DataStore.SeedFile, _dataFile, True)
        ' These are process-wide and are set before the module loads, so anything read during Load
        ' sees them; Dispose clears them.
        Environment.SetEnvironmentVariable("TALMEBEX_DATA", _dataFile)
        Environment.SetEnvironmentVariable("TALMEBEX_USER", "jsmith")
        Dim root As New WorkItem()
        _translator = New EntityTranslatorService()
        ' The translator is registered on the root work item before module init, so Load can get
        ' it there; the tests then translate through this same instance.
        root.Services.Add(Of IEntityTranslatorService)(_translator)
        ' Call on a New expression runs Load without keeping the module object.
        Call New LAClinicEBTInventoryModuleInit(root).Load()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Setting a variable to Nothing removes it from the process environment.
        Environment.SetEnvironmentVariable("TALMEBEX_DATA", Nothing)
        Environment.SetEnvironmentVariable("TALMEBEX_USER", Nothing)
        File.Delete(_dataFile)
    End Sub

    ''' <summary>
    ''' Builds a row as if loaded from storage: new IDs and both audit dates at Saved in UTC, e.g.
    ''' 07:45 at +05:45 becomes 02:00 UTC.
    ''' </summary>
    Private Shared Function Loaded(Of T As {BusinessObjectBase, New})() As T
        Return New T With {.ID = Guid.NewGuid(), .InsertStfpID = Guid.NewGuid(), .InsertDt = Saved.UtcDateTime, .ModifyStfpID = Guid.NewGuid(), .ModifyDt = Saved.UtcDateTime}
    End Function

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub LoadedDatesGoBackUnchangedUnlessEdited(ByVal edit As Boolean)
        ' Server entities are turned into client entities here, then back again when the sent
        ' values are read.
        Dim threshold = _translator.Translate(Of cEBTStockLocalThreshold)(New EBTStockLocalThreshold With {.OrderDate = Saved})
        Dim adjustment = _translator.Translate(Of cEBTStockLocalAdjustment)(New EBTStockLocalAdjustment With {.AdjustmentDt = Saved})
        Dim shipment = _translator.Translate(Of cEBTStockStateShipment)(New EBTStockStateShipment With {.ShippedDt = Saved, .ReceivedDt = Saved})
        ' Only some dates are edited; ShippedDt stays as loaded in both cases.
        If edit Then
            threshold.OrderDate = Edited
            adjustment.AdjustmentDt = Edited
            shipment.ReceivedDt = Edited
        End If

        Dim expected = If(edit, Edited, Saved)
        ' OrderDate and ReceivedDt are nullable, hence .Value; AdjustmentDt is not.
        For Each sent As DateTimeOffset In {_translator.Translate(Of EBTStockLocalThreshold)(threshold).OrderDate.Value,
                                            _translator.Translate(Of EBTStockLocalAdjustment)(adjustment).AdjustmentDt,
                                            _translator.Translate(Of EBTStockStateShipment)(shipment).ReceivedDt.Value}
            Assert.Equal(expected, sent)
            ' Assert.Equal on DateTimeOffset compares only the instant, so the offset is checked
            ' separately.
            Assert.Equal(expected.Offset, sent.Offset)
        Next
        Assert.Equal(Saved, _translator.Translate(Of EBTStockStateShipment)(shipment).ShippedDt)
        ' The threshold is expected to report a change only when its date was set.
        Assert.Equal(edit, threshold.isChanged)
    End Sub

    <Theory>
    <InlineData("new threshold", True, True)>
    <InlineData("changed threshold", False, True)>
    <InlineData("unchanged threshold", False, False)>
    <InlineData("new transaction", True, True)>
    <InlineData("changed transaction", False, True)>
    Public Sub SavedRowsCarryWhoAndWhenTheyWereInsertedAndChanged(ByVal row As String, ByVal inserted As Boolean, ByVal modified As Boolean)
        ' The stored row is the source for the changed and unchanged cases and supplies the audit
        ' values that must survive when a row is not new.
        Dim stored As BusinessObjectBase = If(row.EndsWith("threshold"), CType(Loaded(Of EBTStockLocalThreshold)(), BusinessObjectBase), Loaded(Of EBTCardTransaction)())
        ' Declared As Object, so the property sets below are bound late, at run time.
        Dim entity As Object
        Select Case row
            ' New rows come from constructors, not from a stored row, so they carry no earlier
            ' audit values.
            Case "new threshold" : entity = New cEBTStockLocalThreshold(Guid.NewGuid(), Guid.Empty)
            Case "new transaction" : entity = New cEBTCardTransaction("RECV", Guid.NewGuid(), Guid.NewGuid(), Nothing, DateTimeOffset.Now)
            Case "changed transaction"
                entity = _translator.Translate(Of cEBTCardTransaction)(stored)
                entity.EBTTransactionTypeCd = "DAMG"
            Case Else
                entity = _translator.Translate(Of cEBTStockLocalThreshold)(stored)
                ' The unchanged case also lands here but sets nothing.
                If row.StartsWith("changed") Then entity.OrderQty = 7
        End Select
        ' Stamps written during translation fall at or after this moment, while loaded dates are
        ' earlier, so the comparisons below separate fresh stamps from kept ones.
        Dim before = DateTime.UtcNow
        Dim sent As BusinessObjectBase = If(row.EndsWith("threshold"), CType(_translator.Translate(Of EBTStockLocalThreshold)(entity), BusinessObjectBase), _translator.Translate(Of EBTCardTransaction)(entity))

        Dim signedIn As Guid = New LoginService().GetStfpID()
        ' A non-empty ID shows the sign-in was resolved, so matching it against the stamps means
        ' something.
        Assert.NotEqual(Guid.Empty, signedIn)
        Assert.Equal(If(inserted, signedIn, stored.InsertStfpID), sent.InsertStfpID)
        Assert.Equal(inserted, sent.InsertDt >= before)
        Assert.Equal(If(modified, signedIn, stored.ModifyStfpID), sent.ModifyStfpID)
        Assert.Equal(modified, sent.ModifyDt >= before)
        Assert.Equal(inserted, sent.isNew)
    End Sub

    <Theory>
    <InlineData("nothing", False, "0/0/0/0/0")>
    <InlineData("threshold edited back", False, "0/0/0/0/0")>
    <InlineData("threshold", True, "1/0/0/0/0")>
    <InlineData("detail", True, "0/1/2/0/0")>
    <InlineData("deleted detail", True, "0/1/1/0/0")>
    <InlineData("new adjustment", True, "0/0/0/1/0")>
    <InlineData("new card", True, "0/0/0/0/1")>
    Public Sub DatasetSavesOnlyNewChangedAndDeletedRows(ByVal change As String, ByVal needed As Boolean, ByVal kept As String)
        ' The dataset holds two thresholds, one shipment with two details, one adjustment and no
        ' cards; kept lists the counts of each after RemoveUnchanged.
        Dim shipment = Loaded(Of EBTStockStateShipment)()
        shipment.ShippedDt = Saved
        shipment.EBTStockStateShipmentDetailList = {Loaded(Of EBTStockStateShipmentDetail)(), Loaded(Of EBTStockStateShipmentDetail)()}
        Dim adjustment = Loaded(Of EBTStockLocalAdjustment)()
        adjustment.AdjustmentDt = Saved
        Dim data = _translator.Translate(Of cLAClinicEBTStockDatasetEntity)(New LAClinicEBTStockDatasetEntity With {
            .EBTStockLocalThresholdList = {Loaded(Of EBTStockLocalThreshold)(), Loaded(Of EBTStockLocalThreshold)()},
            .EBTStockStateShipmentList = {shipment},
            .EBTStockLocalAdjustmentList = {adjustment}})
        Dim detail = data.cEBTStockStateShipmentList(0).cEBTStockStateShipmentDetailList(0)
        Select Case change
            Case "threshold edited back"
                ' Setting the value and then clearing it is expected to leave no save needed.
                data.cEBTStockLocalThresholdList(1).ReplenishmentQty = 40
                data.cEBTStockLocalThresholdList(1).ReplenishmentQty = Nothing
            Case "threshold" : data.cEBTStockLocalThresholdList(1).ReplenishmentQty = 40
            ' Changing one detail is expected to keep its shipment and both details.
            Case "detail" : detail.Quantity = 25
            Case "deleted detail"
                ' The detail moves to the deleted list, so one detail remains and the shipment is
                ' kept.
                data.cEBTStockStateShipmentList(0).cEBTStockStateShipmentDetailList.Remove(detail)
                data.cEBTStockStateShipmentList(0).cEBTStockStateShipmentDetailDeletedList.Add(detail)
            ' Only the new adjustment is expected to stay; the loaded one is removed.
            Case "new adjustment" : data.cEBTStockLocalAdjustmentList.Add(New cEBTStockLocalAdjustment(Guid.NewGuid(), Guid.Empty))
            Case "new card" : data.cEBTCardList.Add(New cEBTCard(True, Guid.NewGuid(), 6000000000001000D, Nothing, Guid.NewGuid(), Nothing, DateTimeOffset.Now, "RECV"))
        End Select

        ' CheckIfSaveNeeded is asserted before RemoveUnchanged prunes the lists.
        Assert.Equal(needed, data.CheckIfSaveNeeded())
        data.RemoveUnchanged()
        ' Details are summed over the shipments that remain after pruning.
        Assert.Equal(kept, String.Join("/", data.cEBTStockLocalThresholdList.Count, data.cEBTStockStateShipmentList.Count,
                                       data.cEBTStockStateShipmentList.Sum(Function(s) s.cEBTStockStateShipmentDetailList.Count),
                                       data.cEBTStockLocalAdjustmentList.Count, data.cEBTCardList.Count))
    End Sub

End Class
