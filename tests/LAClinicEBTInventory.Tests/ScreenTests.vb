Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Layout
Imports TALMEBEX.LAClinicCountiesController.Interface.BusinessEntities
Imports TALMEBEX.LAClinicEBTInventory.Interface.BusinessEntities
Imports TALMEBEX.Services
Imports TALMEBEX.Shell

''' <summary>
''' The shell as a person starts it: a temporary copy of the seed data (its dates moved to today),
''' a signed-in user, a card reader when a PAN is given, and the main window.
''' </summary>
Friend Class ShellRun
    Implements IDisposable

    ''' <summary>The day the seed's dates were written for.</summary>
    Private Shared ReadOnly SeedDay As New Date(2026, 12, 16)
    ''' <summary>
    ''' Path.GetTempFileName creates a new empty file for each run. The seed is copied into it, so
    ''' saves never touch the seed, and Dispose deletes it.
    ''' </summary>
    Public ReadOnly DataFile As String = Path.GetTempFileName()
    Public ReadOnly Main As MainForm
    Public ReadOnly StatusLog As New List(Of String)

    ''' <summary>
    ''' A PAN of Nothing removes the variable rather than leaving an earlier run's value. With tests
    ''' run one at a time, each run sets all three variables fresh.
    ''' </summary>
    Public Sub New(Optional ByVal user As String = "jsmith", Optional ByVal pan As String = Nothing)
        Dim shift As TimeSpan = Date.Today - SeedDay
        ' The lookarounds match only a date that starts an element's text and is followed by a
        ' time, and only the date is replaced. Example: if today is four days after SeedDay,
        ' ">2026-12-01T…" becomes ">2026-12-05T…", with the time and offset kept.
        File.WriteAllText(DataFile, Regex.Replace(File.ReadAllText(DataStore.SeedFile), "(?<=>)\d{4}-\d\d-\d\d(?=T)",
            Function(m) Date.Parse(m.Value, CultureInfo.InvariantCulture).Add(shift).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)))
        Environment.SetEnvironmentVariable("TALMEBEX_DATA", DataFile)
        Environment.SetEnvironmentVariable("TALMEBEX_USER", user)
        Environment.SetEnvironmentVariable("TALMEBEX_EDIS_PAN", pan)
        ' Builds the same root WorkItem as Program.Main. Main.Show replaces Application.Run, so
        ' Main's Shown handler that selects the first view is never attached, and tests open views
        ' themselves.
        Dim root = Program.CreateRootWorkItem()
        Main = New MainForm(root)
        ' Adding this object to the WorkItem lets the event broker connect OnStatus to the
        ' StatusUpdateWithLock topic.
        root.Items.Add(Me)
        Main.Show()
    End Sub

    ''' <summary>Records each locking status update with whether the window took input then.</summary>
    <EventSubscription("StatusUpdateWithLock", ThreadOption.UserInterface)>
    Public Sub OnStatus(ByVal sender As Object, ByVal e As EventArgs(Of String, Boolean))
        ' Entries read "text|flag|Body.Enabled", e.g. "Ready|False|True", so a test can see
        ' whether the window took input at each update.
        StatusLog.Add(e.Data & "|" & e.Data2 & "|" & Main.Body.Enabled)
    End Sub

    Public Function Open(ByVal viewName As String) As BaseClass_Form
        ' Failing here on an unknown view name gives a clearer error than a Nothing CurrentView
        ' later.
        Assert.True(Main.ShowView(viewName))
        Return Main.CurrentView
    End Function

    Public Function Stored() As DataStore
        ' Reads the file anew on each call, so it shows only what a save wrote and never a view's
        ' unsaved edits.
        Return DataStore.Read(DataFile)
    End Function

    ''' <summary>Changes the data file before a view reads it.</summary>
    Public Sub Change(ByVal edit As Action(Of DataStore))
        Dim data = Stored()
        edit(data)
        ' Rewrites the whole file; a view that has already loaded its data does not see the
        ' change.
        data.Write(DataFile)
    End Sub

    Public Sub Save()
        ' Items("Save") is Nothing while no view is open, as StatusAndMessagesReachTheShell
        ' asserts, so calling Save then throws.
        Main.Toolbar.Items("Save").PerformClick()
    End Sub

    Public ReadOnly Property Messages As String()
        Get
            ' A snapshot of the message list at the moment of the call; later messages don't
            ' change the returned array.
            Return Main.Messages.Items.Cast(Of String)().ToArray()
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        Main.Dispose()
        File.Delete(DataFile)
    End Sub

    ''' <summary>A field or property of a view or presenter, public or not.</summary>
    Public Shared Function Member(ByVal target As Object, ByVal name As String) As Object
        ' DeclaredOnly plus the walk up BaseType finds private members declared on base classes,
        ' which a lookup on the derived type alone would miss. At each level a field is tried
        ' before a property.
        Dim flags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly
        Dim t As Type = target.GetType()
        Do
            Dim f = t.GetField(name, flags)
            If f IsNot Nothing Then Return f.GetValue(target)
            Dim p = t.GetProperty(name, flags)
            If p IsNot Nothing Then Return p.GetValue(target, Nothing)
            t = t.BaseType
        Loop
    End Function

    ''' <summary>What the user's click, commit or pick raises: a protected On… method of a control.</summary>
    Public Shared Sub Raise(ByVal target As Object, ByVal method As String, ByVal e As EventArgs)
        ' Calling the protected On… method raises the control's event, so the view's own handlers
        ' run as they would after real mouse or keyboard input.
        target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, New Type() {e.GetType()}, Nothing).Invoke(target, New Object() {e})
    End Sub

    Public Shared Function Find(Of T As Control)(ByVal parent As Control, ByVal text As String) As T
        ' Depth-first, in Controls order, and the first match wins. Text is compared exactly, so a
        ' button must be named with its mnemonic, such as "&Edit".
        For Each c As Control In parent.Controls
            If TypeOf c Is T AndAlso c.Text = text Then Return CType(c, T)
            Dim inner = Find(Of T)(c, text)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Types into a grid cell of the current row and leaves it: a combo cell picks the item with that
    ''' text, a check box cell takes True or False.
    ''' </summary>
    Public Shared Sub Cell(ByVal grid As DataGridView, ByVal column As Integer, ByVal text As String)
        ' Column numbers follow the grids' order as the tests use them: 1 is the begin card, 2 the
        ' quantity, 4 the received check box and 5 the reason combo.
        grid.CurrentCell = grid(column, grid.CurrentRow.Index)
        grid.BeginEdit(True)
        Dim combo As ComboBox = TryCast(grid.EditingControl, ComboBox)
        If combo IsNot Nothing Then
            ' FindStringExact returns -1 when no item has that text, which leaves the combo with
            ' no selection.
            combo.SelectedIndex = combo.FindStringExact(text)
        ElseIf grid.EditingControl IsNot Nothing Then
            grid.EditingControl.Text = text
        Else
            ' A check box cell has no editing control, so its value goes in through
            ' IDataGridViewEditingCell, and marking the cell dirty lets EndEdit commit it. CBool
            ' accepts "True" or "False".
            CType(grid.CurrentCell, IDataGridViewEditingCell).EditingCellFormattedValue = CBool(text)
            grid.NotifyCurrentCellDirty(True)
        End If
        ' Committing the cell pushes the value to the bound row, which is when the views re-check
        ' their rules and update the message list.
        grid.EndEdit()
    End Sub

    ''' <summary>What a grid row shows, cell by cell.</summary>
    Public Shared Function Shown(ByVal grid As DataGridView, ByVal row As Integer) As String()
        ' Column 0 is skipped (the tests click it for the card reader), as are hidden cells.
        ' FormattedValue gives what the user reads, such as "Damaged" rather than "DAMG".
        Return grid.Rows(row).Cells.Cast(Of DataGridViewCell)().Where(Function(c) c.Visible AndAlso c.ColumnIndex > 0).Select(Function(c) Convert.ToString(c.FormattedValue)).ToArray()
    End Function

    ''' <summary>Types into a bound text box and leaves it.</summary>
    Public Shared Sub Enter(ByVal box As Control, ByVal text As String)
        box.Text = text
        ' Setting Text alone does not reach the data source until the box is validated; writing
        ' the first binding pushes the value now.
        box.DataBindings(0).WriteValue()
    End Sub

End Class

Public Class ScreenTests

    Private Shared ReadOnly LA11 As New Guid("a0000000-0000-0000-0000-000000000011")
    Private Shared ReadOnly Clinic1101 As New Guid("c0000000-0000-0000-0000-000000001101")

    ''' <summary>
    ''' Returned as Object so that, with late binding, tests can reach presenter members such as
    ''' Data without referencing its type.
    ''' </summary>
    Private Shared Function P(ByVal view As Form) As Object
        Return ShellRun.Member(view, "_presenter")
    End Function

    ''' <summary>The user picks a row in the navigator.</summary>
    Private Shared Sub Pick(ByVal view As Form, ByVal index As Integer)
        Dim rows = CType(view, BaseClass_Navigator_Form).NavigatorControl.cboNavigator
        ' The combo is focused before the selection changes, as it would be when a user picks a
        ' row.
        rows.Focus()
        rows.SelectedIndex = index
    End Sub

    Private Shared Function Ctl(Of T)(ByVal view As Form, ByVal name As String) As T
        Return CType(ShellRun.Member(view, name), T)
    End Function

    Private Shared Function Card(ByVal s As ShellRun, ByVal cardNr As Decimal) As TALMEBEX.Services.Operations.BusinessObjects.EBTCard
        ' Single fails the test if the card is missing or listed twice.
        Return s.Stored().Cards.Single(Function(c) c.CardNr = cardNr)
    End Function

    Private Shared Function LastType(ByVal s As ShellRun, ByVal cardNr As Decimal) As String
        ' The type of the card's latest transaction, which is the state a save left it in.
        Return Card(s, cardNr).EBTCardTransactionList.Last().EBTTransactionTypeCd
    End Function

    <Fact>
    Public Sub SummaryShowsOneRowPerUnitWithItsFigures()
        Using s As New ShellRun()
            ' A card of agency 11 held in its satellite clinic, which is no inventory point, still
            ' counts at the agency.
            s.Change(Sub(d) d.Cards.Single(Function(c) c.CardNr = 5077000000060027D).EBTCardTransactionList.Last().Cln_ID = New Guid("c0000000-0000-0000-0000-000000001103"))
            Dim view = s.Open("Summary")
            Dim rows As List(Of cEBTStockLocalThreshold) = P(view).Data.cFilteredThresholdList
            Assert.Equal(6, rows.Count)
            Dim clinic = rows(1)
            Assert.Equal(Clinic1101, clinic.Cln_ID.Value)
            ' Both arrays are compared element by element with Equals, so each boxed type must
            ' match: 15 and 10 as Integer, 18D as Decimal.
            Assert.Equal({15, 10, 18D}, New Object() {clinic.CurrentInv, clinic.RecdQuantity, clinic.InvMonths})
            Assert.Equal("Warning: EBT Cards inventory is low for 11 - 1.", clinic.Message)
            Assert.Equal({7, 8, 10.5D}, New Object() {rows(0).CurrentInv, rows(0).RecdQuantity, rows(0).InvMonths})
            Pick(view, 1)
            Assert.Equal("15", Ctl(Of Label)(view, "lblCurrentInventoryValue").Text)
            Assert.Equal(clinic.Message, Ctl(Of Label)(view, "lblWarningValue").Text)
        End Using
    End Sub

    <Fact>
    Public Sub SummaryEditKeepsThePairRuleAndSaves()
        Using s As New ShellRun()
            Dim view = CType(s.Open("Summary"), BaseClass_Navigator_Form)
            Pick(view, 2)
            ShellRun.Find(Of Button)(view, "&Edit").PerformClick()
            ShellRun.Enter(Ctl(Of TextBox)(view, "txtReplenishmentThreshold"), "35")
            ShellRun.Enter(Ctl(Of TextBox)(view, "txtCurrentOnOrder"), "12")
            Assert.False(view.NavigatorControl.EnableNavigation)
            ' Entering an on-order quantity with no date breaks the pair rule, and the navigator
            ' stays locked until the date is given.
            Assert.Equal({"Current Order Date is required."}, s.Messages)
            Dim picker = Ctl(Of TALMEBEX.Infrastructure.Control.WICDateTimePicker)(view, "dtmCurrentOrderDate")
            picker.Value = Date.Today
            picker.DataBindings(0).WriteValue()
            Assert.True(view.NavigatorControl.EnableNavigation)
            Assert.Empty(s.Messages)
            s.Save()
            Dim saved = s.Stored().Thresholds.Single(Function(t) t.ID = New Guid("70000000-0000-0000-0000-000000000003"))
            Assert.Equal(35, saved.ReplenishmentQty)
            Assert.Equal(12, saved.OrderQty)
            ' The date is stored as a DateTimeOffset, so it is converted to local time before its
            ' date is compared with today.
            Assert.Equal(Date.Today, saved.OrderDate.Value.ToLocalTime().Date)
            Pick(view, 3)
            ShellRun.Find(Of Button)(view, "&Edit").PerformClick()
            Dim onOrder = Ctl(Of TextBox)(view, "txtCurrentOnOrder")
            onOrder.Focus()
            onOrder.Text = ""
            ' Tabbing away validates the box. Clearing the quantity also clears the order date, so
            ' the pair is empty on both the row and the date picker.
            view.SelectNextControl(onOrder, True, True, True, True)
            Dim row = CType(Ctl(Of BindingSource)(view, "bsSummary").Current, cEBTStockLocalThreshold)
            Assert.Equal({Nothing, Nothing, "", ""}, New Object() {row.OrderQty, row.OrderDate, onOrder.Text, picker.Text.Trim()})
            s.Save()
            saved = s.Stored().Thresholds.Single(Function(t) t.ID = New Guid("70000000-0000-0000-0000-000000000004"))
            Assert.Equal({Nothing, Nothing}, New Object() {saved.OrderQty, saved.OrderDate})
            ' Focus returns True only if the navigation tree can take focus, so the shell still
            ' accepts input after the save.
            Assert.True(s.Main.Navigation.Focus())
        End Using
    End Sub

    <Fact>
    Public Sub ShipmentFiltersListTheirShipments()
        Using s As New ShellRun()
            ' 12/01 is received: the agency's shipment of 12/05 is the only one not received.
            s.Change(Sub(d) d.Shipments.RemoveAll(Function(x) x.ID = New Guid("50000000-0000-0000-0000-000000000001")))
            Dim view = s.Open("Shipment Receiving")
            ' Each shipment is identified by the last character of its ID, so "34" means the
            ' shipments whose IDs end in 3 and 4.
            Dim shown = Function() CType(P(view).Data.cFilteredShipmentList, IEnumerable(Of cEBTStockStateShipment)).Select(Function(x) x.ID.ToString().Last()).ToArray()
            Assert.Equal("2", shown())
            Ctl(Of RadioButton)(view, "rdoReceivedNotVerified").PerformClick()
            Assert.Equal("34", shown())
            Dim grid = Ctl(Of DataGridView)(view, "grdReceivingDetails")
            Assert.Equal({"5077000000030012", "10", "5077000000030103", "True", "", ""}, ShellRun.Shown(grid, 0))
            Assert.Equal({"5077000000030111", "2", "5077000000030129", "False", "Damaged", "Water damage in transit"}, ShellRun.Shown(grid, 1))
            Ctl(Of RadioButton)(view, "rdoReceivedAndVerified").PerformClick()
            Assert.Equal("56789", shown())
            Ctl(Of RadioButton)(view, "rdoShippedNotReceived").PerformClick()
            Assert.Equal("2", shown())
            Dim fields = {"lblShipmentBeginCardValue", "lblQtyShippedValue", "lblLocalAgencyValue", "lblUpdatedByValue", "dtmReceivedDate"}
            Dim fieldTexts = Function() fields.Select(Function(name) Ctl(Of Control)(view, name).Text.Trim()).ToArray()
            ' Before Edit, the form shows the single not-received shipment. It has not been
            ' received or updated yet, so the updater and received date are blank.
            Assert.Equal({"50770000-0002001-3", "8", "22 Southern Counties WIC", "", ""}, fieldTexts())
            ShellRun.Find(Of Button)(view, "&Edit").PerformClick()
            Ctl(Of Button)(view, "btnAddRow").PerformClick()
            ShellRun.Cell(grid, 1, "5077000000020013")
            ShellRun.Cell(grid, 2, "8")
            ShellRun.Cell(grid, 4, "True")
            ' The server fails the first save: the shell takes input again, and the next save goes through.
            Dim kept = File.ReadAllText(s.DataFile)
            ' Swapping the data file for a directory of the same name makes the next write fail.
            File.Delete(s.DataFile)
            Directory.CreateDirectory(s.DataFile)
            Assert.ThrowsAny(Of Exception)(Sub() s.Save())
            ' The status and enabled state are captured before the file is restored. The file is
            ' restored before asserting, so a failed assertion still leaves a file that Dispose
            ' can delete.
            Dim afterFailure = {s.Main.StatusLabel.Text, CStr(s.Main.Body.Enabled)}
            Directory.Delete(s.DataFile, True)
            File.WriteAllText(s.DataFile, kept)
            Assert.Equal({"Ready", "True"}, afterFailure)
            s.Save()
            Assert.Empty(shown())
            ' Once received, the shipment leaves the not-received list, so both the list and the
            ' header fields go empty.
            Assert.Equal({"", "", "", "", ""}, fieldTexts())
        End Using
    End Sub

    <Fact>
    Public Sub ReceivingWritesOneTransactionPerCard()
        Using s As New ShellRun()
            ' Neither the updater nor the verifier of the shipment was ever set.
            s.Change(Sub(d)
                         Dim unset = d.Shipments.Single(Function(x) x.ID = New Guid("50000000-0000-0000-0000-000000000001"))
                         unset.UpdateStfpID = Nothing
                         unset.VerifyStfpID = Nothing
                     End Sub)
            Dim view = s.Open("Shipment Receiving")
            ShellRun.Find(Of Button)(view, "&Edit").PerformClick()
            Assert.Contains("Total Quantity in receiving details must equal Quantity Shipped.", s.Messages)
            Dim grid = Ctl(Of DataGridView)(view, "grdReceivingDetails")
            Dim addRow = Ctl(Of Button)(view, "btnAddRow")
            addRow.PerformClick()
            ShellRun.Cell(grid, 1, "5077000000010014")
            ShellRun.Cell(grid, 2, "7")
            ShellRun.Cell(grid, 4, "True")
            ' 7 of the shipment's cards are not yet the shipped total, so the quantity message
            ' stays until the second row brings the total to 10.
            Assert.Equal({"Total Quantity in receiving details must equal Quantity Shipped."}, s.Messages)
            addRow.PerformClick()
            ShellRun.Cell(grid, 1, "5077000000010089")
            ShellRun.Cell(grid, 2, "3")
            ' A row not marked received needs a reason; picking "Damaged" clears the last message.
            Assert.Contains("Not Received Reason is required.", s.Messages)
            ShellRun.Cell(grid, 5, "Damaged")
            Assert.Empty(s.Messages)
            ' The row shows an end card computed from the begin card and quantity of 3.
            Assert.Equal({"5077000000010089", "3", "5077000000010105", "False", "Damaged", ""}, ShellRun.Shown(grid, 1))
            s.Save()
            Dim shipment = s.Stored().Shipments.Single(Function(x) x.ID = New Guid("50000000-0000-0000-0000-000000000001"))
            Assert.True(shipment.ReceivedDt.HasValue)
            ' Saving fills in the updater that was cleared above.
            Assert.Equal(New Guid("5f000000-0000-0000-0000-000000000001"), shipment.UpdateStfpID)
            Assert.Equal({Nothing, "DAMG"}, shipment.EBTStockStateShipmentDetailList.Select(Function(d) d.NotReceivedReasonCd).ToArray())
            ' Card ...071 had one transaction before the save and gains one RECV; the damaged
            ' rows' cards get DAMG instead.
            Assert.Equal(2, Card(s, 5077000000010071D).EBTCardTransactionList.Length)
            Assert.Equal("RECV", LastType(s, 5077000000010014D))
            Assert.Equal("RECV", LastType(s, 5077000000010071D))
            Assert.Equal("DAMG", LastType(s, 5077000000010089D))
            Assert.Equal("DAMG", LastType(s, 5077000000010105D))
        End Using
    End Sub

    <Fact>
    Public Sub VerifyByASecondUserClearsTheOrder()
        Using s As New ShellRun("mjones")
            Dim view = s.Open("Shipment Receiving")
            Ctl(Of RadioButton)(view, "rdoReceivedNotVerified").PerformClick()
            Dim verify = Ctl(Of Button)(view, "btnVerify")
            Assert.True(verify.Enabled)
            ' No other control on the view overlaps the Verify button's bounds, so nothing covers
            ' it.
            Assert.Empty(view.Controls.Cast(Of Control)().Where(Function(c) c IsNot verify AndAlso c.Bounds.IntersectsWith(verify.Bounds)))
            verify.PerformClick()
            s.Save()
            Dim stored = s.Stored()
            Assert.Equal(New Guid("5f000000-0000-0000-0000-000000000002"), stored.Shipments.Single(Function(x) x.ID = New Guid("50000000-0000-0000-0000-000000000003")).VerifyStfpID)
            Dim threshold = stored.Thresholds.Single(Function(t) t.Cln_ID = Clinic1101)
            ' Verifying the shipment clears clinic 1101's order quantity and date.
            Assert.False(threshold.OrderQty.HasValue)
            Assert.False(threshold.OrderDate.HasValue)
        End Using
        Using s As New ShellRun("jsmith")
            Dim view = s.Open("Shipment Receiving")
            Ctl(Of RadioButton)(view, "rdoReceivedNotVerified").PerformClick()
            ' For jsmith the same shipment can't be verified, while mjones could verify it.
            Assert.False(Ctl(Of Button)(view, "btnVerify").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub TheCardReaderFillsBeginPan()
        Using s As New ShellRun(pan:="5077000000010014")
            Dim view = s.Open("Shipment Receiving")
            ShellRun.Find(Of Button)(view, "&Edit").PerformClick()
            Ctl(Of Button)(view, "btnAddRow").PerformClick()
            Dim grid = Ctl(Of DataGridView)(view, "grdReceivingDetails")
            grid.CurrentCell = grid(0, 0)
            ' Clicking column 0 reads the PAN from TALMEBEX_EDIS_PAN into the begin card cell of
            ' that row.
            ShellRun.Raise(grid, "OnCellContentClick", New DataGridViewCellEventArgs(0, 0))
            Assert.Equal("5077000000010014", grid(1, 0).FormattedValue)
        End Using
        Using s As New ShellRun(pan:="5077000000010014")
            Dim adjustments = s.Open("Adjustments")
            Ctl(Of Button)(adjustments, "btnAddRow").PerformClick()
            Dim grid = Ctl(Of DataGridView)(adjustments, "grdInventoryAdjustment")
            ' The Adjustments grid may already hold rows, so the new current row's index is used
            ' rather than 0.
            grid.CurrentCell = grid(0, grid.CurrentRow.Index)
            ShellRun.Raise(grid, "OnCellContentClick", New DataGridViewCellEventArgs(0, grid.CurrentRow.Index))
            Assert.Equal("5077000000010014", grid(1, grid.CurrentRow.Index).FormattedValue)
        End Using
    End Sub

    <Fact>
    Public Sub AdjustmentPickerFollowsThePermissionLevel()
        Using s As New ShellRun()
            Dim view = s.Open("Adjustments")
            Dim picker = Ctl(Of ComboBox)(view, "cboLocalAgency")
            Dim names = CType(picker.DataSource, IEnumerable(Of cClinicList)).Select(Function(c) c.Name).ToArray()
            Assert.Equal(7, names.Length)
            ' The first entry displays as blank, leaving the six named units after it.
            Assert.Equal("", picker.GetItemText(picker.Items(0)))
            Assert.Equal("11 Northside WIC Agency", names(1))
            Assert.Equal("11 Northside WIC Agency / 1 Maple Street Clinic", names(2))
            Dim recent = Function() CType(P(view).Data.cFilteredAdjustmentList, IEnumerable(Of cEBTStockLocalAdjustment)).Select(Function(a) a.AdjustmentReasonCd).ToArray()
            Assert.Equal({"OTHR"}, recent())
            picker.SelectedIndex = 2
            ' Only committing the selection, as a user's pick does, refilters the list; setting
            ' SelectedIndex alone is not enough.
            ShellRun.Raise(picker, "OnSelectionChangeCommitted", EventArgs.Empty)
            Assert.Equal({"RADD"}, recent())
        End Using
        Using s As New ShellRun("lalimited")
            Dim picker = Ctl(Of ComboBox)(s.Open("Adjustments"), "cboLocalAgency")
            ' This user's picker holds fewer units.
            Assert.Equal(4, picker.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub AdjustmentsCheckTheCardsAndSave()
        Using s As New ShellRun()
            ' This card of agency 11 is held at the agency with no clinic ID at all.
            s.Change(Sub(d) d.Cards.Single(Function(c) c.CardNr = 5077000000060035D).EBTCardTransactionList.Last().Cln_ID = Nothing)
            Dim view = s.Open("Adjustments")
            Dim picker = Ctl(Of ComboBox)(view, "cboLocalAgency")
            picker.SelectedIndex = 0
            ShellRun.Raise(picker, "OnSelectionChangeCommitted", EventArgs.Empty)
            ' Committing the blank entry gives the required message.
            Assert.Equal({"LA / Clinic is required."}, s.Messages)
            picker.SelectedIndex = 2
            ShellRun.Raise(picker, "OnSelectionChangeCommitted", EventArgs.Empty)
            Dim grid = Ctl(Of DataGridView)(view, "grdInventoryAdjustment")
            Dim addRow = Ctl(Of Button)(view, "btnAddRow")
            addRow.PerformClick()
            ShellRun.Cell(grid, 2, "1")
            ShellRun.Cell(grid, 5, "Stolen")
            ' Each check enters a card number in the same row and expects a message with that
            ' text.
            Dim check = Sub(cardNr As String, text As String)
                            ShellRun.Cell(grid, 1, cardNr)
                            Assert.Contains(s.Messages, Function(m) m.Contains(text))
                        End Sub
            check("5077000000090016", "are not in the inventory")
            check("5077000000070091", "have already been issued")
            check("5077000000060035", "are not in the inventory")
            ShellRun.Cell(grid, 5, "Re-added to inventory")
            ' With a re-add reason, this card's last transaction does not fit, so the reason goes
            ' back to Stolen.
            check("5077000000030012", "does not fit the last transaction")
            ShellRun.Cell(grid, 5, "Stolen")
            ' A quantity of 2 covers cards ...012 and ...020.
            ShellRun.Cell(grid, 2, "2")
            Assert.Empty(s.Messages)
            Assert.Equal("Stolen", grid(5, grid.CurrentRow.Index).FormattedValue)
            addRow.PerformClick()
            ShellRun.Cell(grid, 1, "5077000000030020")
            ShellRun.Cell(grid, 2, "1")
            ShellRun.Cell(grid, 5, "Damaged")
            ' ...020 lies in the first row's two-card range; ...038 does not.
            Assert.Contains(s.Messages, Function(m) m.Contains("overlaps another Adjustment"))
            ShellRun.Cell(grid, 1, "5077000000030038")
            Assert.Empty(s.Messages)
            s.Save()
            ' Skip(7) passes over the adjustments already stored, leaving the two just saved, in
            ' row order.
            Assert.Equal({"STOL", "DAMG"}, s.Stored().Adjustments.Skip(7).Select(Function(a) a.AdjustmentReasonCd).ToArray())
            Assert.Equal("STOL", LastType(s, 5077000000030012D))
            Assert.Equal("STOL", LastType(s, 5077000000030020D))
            Assert.Equal("DAMG", LastType(s, 5077000000030038D))
            Assert.Equal("RECV", LastType(s, 5077000000030046D))
            Dim summary = s.Open("Summary")
            ' The clinic showed 15 cards in Summary before; three were adjusted out, leaving 12.
            Assert.Equal(12, CType(P(summary).Data.cFilteredThresholdList, List(Of cEBTStockLocalThreshold))(1).CurrentInv)
        End Using
    End Sub

    <Fact>
    Public Sub MovingBetweenViewsKeepsUnsavedWork()
        Using s As New ShellRun()
            Dim view = s.Open("Summary")
            Pick(view, 2)
            ShellRun.Find(Of Button)(view, "&Edit").PerformClick()
            ShellRun.Enter(Ctl(Of TextBox)(view, "txtReplenishmentThreshold"), "44")
            Dim adjustments = s.Open("Adjustments")
            Dim data As cLAClinicEBTStockDatasetEntity = P(adjustments).Data
            ' The edit in Summary is already in the dataset the Adjustments presenter holds,
            ' though not saved.
            Assert.Equal(44, data.cEBTStockLocalThresholdList.Single(Function(t) t.ID = New Guid("70000000-0000-0000-0000-000000000003")).ReplenishmentQty)
            Dim again = s.Open("Summary")
            Pick(again, 2)
            Assert.Equal("44", Ctl(Of TextBox)(again, "txtReplenishmentThreshold").Text)
            ' The file still holds 25, the value before the unsaved edit of 44.
            Assert.Equal(25, s.Stored().Thresholds.Single(Function(t) t.ID = New Guid("70000000-0000-0000-0000-000000000003")).ReplenishmentQty)
        End Using
    End Sub

    <Fact>
    Public Sub StatusAndMessagesReachTheShell()
        Using s As New ShellRun()
            ' The third child of the first navigation node opens Adjustments.
            Dim node = s.Main.Navigation.Nodes(0).Nodes(2)
            s.Main.Navigation.SelectedNode = node
            Dim view = s.Main.CurrentView
            ' Loading the view raises a locking update first, with the body disabled, and ends on
            ' an unlocking "Ready" with the body enabled again.
            Assert.Equal("Getting LA/Clinic EBT Adjustments ...|True|False", s.StatusLog.First())
            Assert.Equal("Ready|False|True", s.StatusLog.Last())
            Assert.Equal("Ready", s.Main.StatusLabel.Text)
            Assert.True(s.Main.Body.Enabled)
            Dim picker = Ctl(Of ComboBox)(view, "cboLocalAgency")
            picker.SelectedIndex = 1
            ShellRun.Raise(picker, "OnSelectionChangeCommitted", EventArgs.Empty)
            Assert.Empty(s.Messages)
            picker.SelectedIndex = 0
            ShellRun.Raise(picker, "OnSelectionChangeCommitted", EventArgs.Empty)
            Assert.Equal({"LA / Clinic is required."}, s.Messages)
            ' The first toolbar item closes the view, which removes the Save item and clears the
            ' messages.
            s.Main.Toolbar.Items(0).PerformClick()
            Assert.Null(s.Main.CurrentView)
            Assert.Null(s.Main.Toolbar.Items("Save"))
            Assert.Empty(s.Messages)
            s.Main.Navigation.SelectedNode = node
            Assert.Equal("LA/Clinic EBT Card Inventory - Adjustments", s.Main.CurrentView.ViewName)
        End Using
    End Sub

    <Fact>
    Public Sub APersonOfOneAgencySeesAndEditsOnlyIt()
        Using s As New ShellRun("lalimited")
            Dim summary = CType(s.Open("Summary"), BaseClass_Navigator_Form)
            ' A single-agency user gets three rows, all of agency LA11.
            Dim rows As List(Of cEBTStockLocalThreshold) = P(summary).Data.cFilteredThresholdList
            Assert.Equal(3, rows.Count)
            Assert.All(rows, Sub(r) Assert.Equal(LA11, r.LA_ID))
            Assert.False(ShellRun.Find(Of Button)(summary, "&Edit").Enabled)
            Dim shipments = s.Open("Shipment Receiving")
            Assert.All(CType(P(shipments).ShipmentList, IEnumerable(Of cEBTStockStateShipment)), Sub(x) Assert.Equal(LA11, x.LA_ID))
            ' Summary's Edit is disabled for this user, while Shipment Receiving allows editing.
            Assert.True(ShellRun.Find(Of Button)(shipments, "&Edit").Enabled)
        End Using
    End Sub

End Class
