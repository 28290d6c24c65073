' Replaces the maker's TALMEBEX.Infrastructure.Interface.Presenter: the base of a view's presenter in the shell.
Imports Microsoft.Practices.CompositeUI
Imports TALMEBEX.Infrastructure.Interface.Constants

Namespace TALMEBEX.Infrastructure.Interface

    ''' <summary>
    ''' Base of a presenter: the WorkItem that built it, its view, the Save command on the shell's
    ''' toolbar, the shell's system-message item, and closing the view.
    ''' </summary>
    Public MustInherit Class Presenter(Of TView)
        Implements IDisposable

        Private _saveTask As ToolStripItem
        Private _systemMessage As ToolStripItem

        <ServiceDependency()>
        Public Property WorkItem As Microsoft.Practices.CompositeUI.WorkItem

        Public Property View As TView

        Public Overridable Sub OnViewReady()
        End Sub

        Protected Overridable Function Save() As Boolean
            Return True
        End Function

        Protected Overridable Sub PrepareToClose()
        End Sub

#Region "Shell commands"

        ''' <summary>Puts a Save button with the given text on the shell's toolbar; clicking it runs Save.</summary>
        Public Sub AddSaveTask(ByVal key As String, ByVal text As String)
            RemoveSaveTask()
            If Not WorkItem.UIExtensionSites.Contains(UIExtensionSiteNames.MainToolbar) Then Return
            Dim button As New ToolStripButton(text) With {.Name = key}
            AddHandler button.Click, Sub(sender, e) Save()
            _saveTask = WorkItem.UIExtensionSites(UIExtensionSiteNames.MainToolbar).Add(button)
        End Sub

        Public Sub RemoveSaveTask()
            If _saveTask Is Nothing Then Return
            WorkItem.UIExtensionSites(UIExtensionSiteNames.MainToolbar).Remove(_saveTask)
            _saveTask.Dispose()
            _saveTask = Nothing
        End Sub

        ''' <summary>Shows the shell's system-message item for this view.</summary>
        Public Sub ShowSystemMessage()
            If _systemMessage IsNot Nothing OrElse Not WorkItem.UIExtensionSites.Contains(UIExtensionSiteNames.SystemMessage) Then Return
            _systemMessage = WorkItem.UIExtensionSites(UIExtensionSiteNames.SystemMessage).Add(New ToolStripButton("Messages") With {.Name = "SystemMessage"})
        End Sub

        Public Sub RemoveSystemMessage()
            If _systemMessage Is Nothing Then Return
            WorkItem.UIExtensionSites(UIExtensionSiteNames.SystemMessage).Remove(_systemMessage)
            _systemMessage.Dispose()
            _systemMessage = Nothing
        End Sub

#End Region

        ''' <summary>Calls PrepareToClose, then takes the view out of the workspaces of the WorkItem and its parents.</summary>
        Public Sub CloseView()
            PrepareToClose()
            Dim owner As Microsoft.Practices.CompositeUI.WorkItem = WorkItem
            Do While owner IsNot Nothing
                For Each workspace As SmartParts.IWorkspace In owner.Workspaces
                    workspace.Close(View)
                Next
                owner = owner.Parent
            Loop
        End Sub

        ''' <summary>Unregisters the presenter from its WorkItem and the event broker.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            If WorkItem IsNot Nothing Then WorkItem.Items.Remove(Me)
        End Sub

    End Class

End Namespace
