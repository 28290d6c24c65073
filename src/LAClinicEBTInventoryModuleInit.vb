Imports Microsoft.Practices.CompositeUI
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.LAClinicEBTInventory.EntityTranslators

''' <summary>
''' The module's start: the host builds it and calls Load, which registers the module's
''' translators with the host's translator service.
''' </summary>
Public Class LAClinicEBTInventoryModuleInit
    Inherits ModuleInit

    ''' <summary>
    ''' The root work item comes from the host through the ServiceDependency constructor argument.
    ''' Load reads the translator service from it, so the constructor must run before Load.
    ''' </summary>
    Private _rootWorkItem As WorkItem

    Public Sub New(<ServiceDependency()> ByVal rootWorkItem As WorkItem)
        _rootWorkItem = rootWorkItem
    End Sub

    Public Overrides Sub Load()
        MyBase.Load()

        ' Passing True makes the translator service required: if the host has not added one, Get
        ' throws instead of returning Nothing, so none of the registrations below run.
        Dim translator As IEntityTranslatorService = _rootWorkItem.Services.Get(Of IEntityTranslatorService)(True)
        translator.RegisterEntityTranslator(New LAClinicEBTStockDatasetTranslator())
        translator.RegisterEntityTranslator(New EBTStockLocalThresholdTranslator())
        translator.RegisterEntityTranslator(New EBTStockStateShipmentTranslator())
        translator.RegisterEntityTranslator(New EBTStockStateShipmentDetailTranslator())
        translator.RegisterEntityTranslator(New EBTStockLocalAdjustmentTranslator())
        translator.RegisterEntityTranslator(New EBTCardTranslator())
        translator.RegisterEntityTranslator(New EBTCardTransactionTranslator())
        translator.RegisterEntityTranslator(New EBTCardReadOnlyTranslator())
    End Sub

End Class
