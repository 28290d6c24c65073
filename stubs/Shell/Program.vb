' Stand-in for the host shell's start-up: builds the root WorkItem, loads the module and shows the main window.
Imports Microsoft.Practices.CompositeUI
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.LAClinicEBTInventory

Public Module Program

    <STAThread()> _
    Public Sub Main()
        Application.EnableVisualStyles()
        ' As .NET Framework does when no handler is attached: show the error and go on, or end the program on Abort.
        AddHandler Application.ThreadException,
            Sub(sender, e)
                Using dialog As New ThreadExceptionDialog(e.Exception)
                    If dialog.ShowDialog() = DialogResult.Abort Then Environment.Exit(0)
                End Using
            End Sub
        Dim mainWindow As New MainForm(CreateRootWorkItem())
        AddHandler mainWindow.Shown, Sub() mainWindow.Navigation.SelectedNode = mainWindow.Navigation.Nodes(0).Nodes(0)
        Application.Run(mainWindow)
    End Sub

    ''' <summary>
    ''' The root WorkItem with the host's services, the entity translator service and the loaded module.
    ''' </summary>
    Public Function CreateRootWorkItem() As WorkItem
        Dim rootWorkItem As New WorkItem()
        TALMEBEX.Services.HostServices.AddTo(rootWorkItem)
        rootWorkItem.Services.Add(Of IEntityTranslatorService)(New EntityTranslatorService())
        rootWorkItem.Items.AddNew(Of LAClinicEBTInventoryModuleInit)().Load()
        Return rootWorkItem
    End Function

End Module
