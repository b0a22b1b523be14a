' Holds the controls and working state of a chart window that loads two logs, draws them on a
' Dundas chart and offers power, torque, smoothing, zoom and export actions. Each control lives in
' a WithEvents field and is reached from outside through a matching Get/Set pair. Setters for
' interactive controls first detach the event handler from the control they replace and then
' attach it to the new one, so each control reaches its handler through one subscription. The
' constructor builds the controls through InitializeComponent before it records the compact flag,
' and Dispose releases the component container before handing off to the base form.
Partial Friend NotInheritable Class ChartForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Field initializers run when the instance is created, before the constructor body, so this
    ''' text is ready before InitializeComponent builds any control; it comes from StringTable.egs
    ''' with a fixed key.
    ''' </summary>
    Private SeriesNameSuffix As String = StringTable.egs(-1388875051)

    ''' <summary>
    ''' Assigned only after InitializeComponent returns, so any code running inside
    ''' InitializeComponent sees the Boolean default False here, not the value passed to the
    ''' constructor.
    ''' </summary>
    Private IsCompact As Boolean

    ''' <summary>
    ''' A class-level Dim has private access, as for the other DataSet fields below; each starts as
    ''' Nothing until assigned, so code reading them has to allow for Nothing.
    ''' </summary>
    Dim _primaryDataSet As DataSet

    Dim LoadedData As DataSet

    Dim _crossTabData As DataSet

    Dim _secondaryDataSet As DataSet

    ''' <summary>
    ''' Created with each form instance, so it is never Nothing at first; because it is Public,
    ''' outside code can still replace or clear it.
    ''' </summary>
    Public ColumnBindings As New ArrayList

    ''' <summary>
    ''' Holds the default Date value until something assigns it, so a comparison against it before
    ''' the first assignment sees that default.
    ''' </summary>
    Public LastLogTime As Date

    ''' <summary>
    ''' Starts as Nothing; it and the second log path below are private, so only code of this class
    ''' can set them.
    ''' </summary>
    Private _logPathOne As String

    ''' <summary>
    ''' Because these fields are WithEvents, any Handles clause follows the control when the field
    ''' is reassigned; the setters below wire their handlers with explicit AddHandler and
    ''' RemoveHandler instead.
    ''' </summary>
    Friend WithEvents _mapTracerButton As System.Windows.Forms.Button

    Private _logPathTwo As String

    Friend WithEvents _logTwoLabel As System.Windows.Forms.Label

    Friend WithEvents _crossTabButton As System.Windows.Forms.Button

    ''' <summary>
    ''' Public, so callers outside the form can read or overwrite the selected name directly; it
    ''' starts as Nothing.
    ''' </summary>
    Public SelectedLogName As String

    Friend WithEvents _powerRpmCaption As System.Windows.Forms.Label
    Friend WithEvents _powerRpmCombo As System.Windows.Forms.ComboBox
    Friend WithEvents _torqueCaption As System.Windows.Forms.Label
    Friend WithEvents _gearCaption As System.Windows.Forms.Label
    Friend WithEvents _smoothingCombo As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Boolean default False until set.
    ''' </summary>
    Private _isLoaded As Boolean

    Friend WithEvents _smoothingCaption As System.Windows.Forms.Label

    Private ShowOverlay As Boolean

    ''' <summary>
    ''' Like the other StringTable.egs fields, this is read once per instance with a fixed key; the
    ''' overlay area name below is set the same way.
    ''' </summary>
    Private PrimaryAreaName As String = StringTable.egs(-1388902494)

    Friend WithEvents _peakTorqueTwoLabel As System.Windows.Forms.Label
    Friend WithEvents _peakPowerTwoLabel As System.Windows.Forms.Label

    Private OverlayAreaName As String = StringTable.egs(-1388875065)

    Friend WithEvents _lineTensionCaption As System.Windows.Forms.Label
    Friend WithEvents _targetCaption As System.Windows.Forms.Label
    Friend WithEvents _lineTensionBox As System.Windows.Forms.TextBox
    Friend WithEvents _tpsMinBox As System.Windows.Forms.TextBox
    Friend WithEvents _tpsMinCaption As System.Windows.Forms.Label
    Friend WithEvents _targetStartBox As System.Windows.Forms.TextBox
    Friend WithEvents _powerLabel As System.Windows.Forms.Label
    Friend WithEvents _targetStartCaption As System.Windows.Forms.Label
    Friend WithEvents _targetIncrementBox As System.Windows.Forms.TextBox
    Friend WithEvents _targetIncrementCaption As System.Windows.Forms.Label
    Friend WithEvents _consecutivePointsBox As System.Windows.Forms.TextBox
    Friend WithEvents _logOneCaption As System.Windows.Forms.Label
    Friend WithEvents _maxSamplesBox As System.Windows.Forms.TextBox
    Friend WithEvents _maxSamplesCaption As System.Windows.Forms.Label
    Friend WithEvents _mainTabs As System.Windows.Forms.TabControl
    Friend WithEvents _mainTab As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Declared Public unlike most controls here, so this list is reachable both directly and
    ''' through GetLogOneList; replacing the field directly skips the ItemChecked rewiring that
    ''' SetLogOneList does.
    ''' </summary>
    Public WithEvents _logOneList As System.Windows.Forms.ListView
    Friend WithEvents _favouritesOneCombo As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' The explicit False matches the Boolean default, so the flag reads False until code of this
    ''' class sets it.
    ''' </summary>
    Private _isInitialized As Boolean = False

    ''' <summary>
    ''' Container for designer components; it may stay Nothing, which is why Dispose checks it
    ''' before calling Dispose on it.
    ''' </summary>
    Private _components As System.ComponentModel.IContainer

    Friend WithEvents _chartContextMenu As System.Windows.Forms.ContextMenu
    ''' <summary>
    ''' Chart control from the Dundas charting library; SetChart ties its AxisViewChanged event to
    ''' OnChartViewChanged.
    ''' </summary>
    Friend WithEvents _chart As Dundas.Charting.WinControl.Chart
    Friend WithEvents _dataItemsPanel As System.Windows.Forms.Panel
    Friend WithEvents _mainSplitter As System.Windows.Forms.Splitter
    Friend WithEvents _leftPanel As System.Windows.Forms.Panel
    Friend WithEvents _toolTip As System.Windows.Forms.ToolTip
    Friend WithEvents _loadLogTwoButton As System.Windows.Forms.Button
    ''' <summary>
    ''' Both range bars use the RangeBar type and are set through plain assignment, with no handler
    ''' wiring in their setters.
    ''' </summary>
    Friend WithEvents _rangeBarOne As RangeBar
    Friend WithEvents _rangeBarTwo As RangeBar
    Friend WithEvents _loadLogOneButton As System.Windows.Forms.Button
    Friend WithEvents _syncCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _logOneLabel As System.Windows.Forms.Label
    Friend WithEvents _resultTabs As System.Windows.Forms.TabControl
    Friend WithEvents _resultTab As System.Windows.Forms.TabPage
    Friend WithEvents _chartTemplateCaption As System.Windows.Forms.Label
    Friend WithEvents _chartTemplateCombo As System.Windows.Forms.ComboBox
    Friend WithEvents _sampleTab As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Public like the first log list, so assigning it directly bypasses SetLogTwoList and leaves
    ''' OnLogItemChecked unattached to the new list.
    ''' </summary>
    Public WithEvents _logTwoList As System.Windows.Forms.ListView
    Friend WithEvents _favouritesTwoCombo As System.Windows.Forms.ComboBox
    Friend WithEvents _runGroup As System.Windows.Forms.GroupBox
    Friend WithEvents _stepTwoLabel As System.Windows.Forms.Label
    Friend WithEvents _runsCombo As System.Windows.Forms.ComboBox
    Friend WithEvents _displayTorqueCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _displayPowerCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _peakPowerLabel As System.Windows.Forms.Label
    Friend WithEvents _gearCombo As System.Windows.Forms.ComboBox
    Friend WithEvents _gearCaptionLabel As System.Windows.Forms.Label
    Friend WithEvents _peakTorqueLabel As System.Windows.Forms.Label
    Friend WithEvents _calcPowerButton As System.Windows.Forms.Button
    Friend WithEvents _displayLogCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _powerTorqueSettingsButton As System.Windows.Forms.Button
    Friend WithEvents _zoomOutButton As System.Windows.Forms.Button
    Friend WithEvents _zoomOutMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents _calcPowerMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents _saveAsImageMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents _horizontalZoomMenuItem As System.Windows.Forms.MenuItem

    ''' <summary>
    ''' Explicitly False at creation, the same as the Boolean default.
    ''' </summary>
    Private _isBusy As Boolean = False

    ''' <summary>
    ''' Both drag coordinates start at zero until set.
    ''' </summary>
    Private _dragStartX As Integer

    Private _dragStartY As Integer

    ''' <summary>
    ''' Both this flag and the refreshing flag below start as False.
    ''' </summary>
    Private _isDirty As Boolean

    Private _isRefreshing As Boolean

    ''' <summary>
    ''' The compact flag is applied only after every control exists, so layout built during
    ''' InitializeComponent does not depend on it.
    ''' </summary>
    Public Sub New(ByVal compact As Boolean)
        InitializeComponent()
        IsCompact = compact
    End Sub

    ''' <summary>
    ''' Follows the standard dispose pattern: managed components are released only when disposing is
    ''' True, that is, on an explicit Dispose call rather than finalization.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' AndAlso short-circuits, so the container is touched only when it was created; with no
        ' components it stays Nothing and is skipped.
        If disposing AndAlso _components IsNot Nothing Then
            _components.Dispose()
        End If
        ' Runs in every case, so the base form always releases its own resources whether or not
        ' the container existed.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Each getter returns the current field as-is, Nothing if the control was never assigned, and
    ''' never creates or rewires anything.
    ''' </summary>
    Friend Function GetCalcPowerButton() As System.Windows.Forms.Button
        Return _calcPowerButton
    End Function
    ''' <summary>
    ''' Returns the menu item that shares OnCalcPowerClick with the calculate-power button.
    ''' </summary>
    Friend Function GetCalcPowerTorqueMenuItem() As System.Windows.Forms.MenuItem
        Return _calcPowerMenuItem
    End Function
    ''' <summary>
    ''' Returns the field _powerTorqueSettingsButton, whose Click event SetCalcTorqueButton sends to
    ''' ShowDetailForm.
    ''' </summary>
    Friend Function GetCalcTorqueButton() As System.Windows.Forms.Button
        Return _powerTorqueSettingsButton
    End Function
    Friend Function GetChart() As Dundas.Charting.WinControl.Chart
        Return _chart
    End Function
    Friend Function GetChartContextMenu() As System.Windows.Forms.ContextMenu
        Return _chartContextMenu
    End Function
    Friend Function GetChartTemplateCaption() As System.Windows.Forms.Label
        Return _chartTemplateCaption
    End Function
    Friend Function GetChartTemplateCombo() As System.Windows.Forms.ComboBox
        Return _chartTemplateCombo
    End Function
    ''' <summary>
    ''' Returns the button whose Click event SetCrossTabButton sends to OpenSettingsEditor.
    ''' </summary>
    Friend Function GetCrossTabButton() As System.Windows.Forms.Button
        Return _crossTabButton
    End Function
    Friend Function GetDataItemsPanel() As System.Windows.Forms.Panel
        Return _dataItemsPanel
    End Function
    Friend Function GetDisplayLogDataCheck() As System.Windows.Forms.CheckBox
        Return _displayLogCheck
    End Function
    Friend Function GetDisplayPowerCheck() As System.Windows.Forms.CheckBox
        Return _displayPowerCheck
    End Function
    Friend Function GetDisplayTorqueCheck() As System.Windows.Forms.CheckBox
        Return _displayTorqueCheck
    End Function
    Friend Function GetFavouritesOneCombo() As System.Windows.Forms.ComboBox
        Return _favouritesOneCombo
    End Function
    Friend Function GetFavouritesTwoCombo() As System.Windows.Forms.ComboBox
        Return _favouritesTwoCombo
    End Function
    Friend Function GetGearCaption() As System.Windows.Forms.Label
        Return _gearCaption
    End Function
    Friend Function GetGearCaptionLabel() As System.Windows.Forms.Label
        Return _gearCaptionLabel
    End Function
    ''' <summary>
    ''' Returns _gearCombo, the combo that SetGearSelector ties to OnIntervalIndexChanged.
    ''' </summary>
    Friend Function GetGearSelector() As System.Windows.Forms.ComboBox
        Return _gearCombo
    End Function
    Friend Function GetHorizontalZoomMenuItem() As System.Windows.Forms.MenuItem
        Return _horizontalZoomMenuItem
    End Function
    Friend Function GetLeftPanel() As System.Windows.Forms.Panel
        Return _leftPanel
    End Function
    Friend Function GetLineTensionBox() As System.Windows.Forms.TextBox
        Return _lineTensionBox
    End Function
    Friend Function GetLineTensionCaption() As System.Windows.Forms.Label
        Return _lineTensionCaption
    End Function
    Friend Function GetLoadLogOneButton() As System.Windows.Forms.Button
        Return _loadLogOneButton
    End Function
    Friend Function GetLoadLogTwoButton() As System.Windows.Forms.Button
        Return _loadLogTwoButton
    End Function
    Friend Function GetLogOneCaption() As System.Windows.Forms.Label
        Return _logOneCaption
    End Function
    Friend Function GetLogOneLabel() As System.Windows.Forms.Label
        Return _logOneLabel
    End Function
    Friend Function GetLogOneList() As System.Windows.Forms.ListView
        Return _logOneList
    End Function
    Friend Function GetLogTwoLabel() As System.Windows.Forms.Label
        Return _logTwoLabel
    End Function
    Friend Function GetLogTwoList() As System.Windows.Forms.ListView
        Return _logTwoList
    End Function
    Friend Function GetMainSplitter() As System.Windows.Forms.Splitter
        Return _mainSplitter
    End Function
    Friend Function GetMainTab() As System.Windows.Forms.TabPage
        Return _mainTab
    End Function
    Friend Function GetMainTabs() As System.Windows.Forms.TabControl
        Return _mainTabs
    End Function
    ''' <summary>
    ''' Returns the button that SetMapTracerButton ties to OpenDataViewer.
    ''' </summary>
    Friend Function GetMapTracerButton() As System.Windows.Forms.Button
        Return _mapTracerButton
    End Function
    Friend Function GetMaxSamplesBox() As System.Windows.Forms.TextBox
        Return _maxSamplesBox
    End Function
    Friend Function GetMaxSamplesCaption() As System.Windows.Forms.Label
        Return _maxSamplesCaption
    End Function
    Friend Function GetPeakPowerLabel() As System.Windows.Forms.Label
        Return _peakPowerLabel
    End Function
    Friend Function GetPeakPowerTwoLabel() As System.Windows.Forms.Label
        Return _peakPowerTwoLabel
    End Function
    Friend Function GetPeakTorqueLabel() As System.Windows.Forms.Label
        Return _peakTorqueLabel
    End Function
    Friend Function GetPeakTorqueTwoLabel() As System.Windows.Forms.Label
        Return _peakTorqueTwoLabel
    End Function
    Friend Function GetPowerLabel() As System.Windows.Forms.Label
        Return _powerLabel
    End Function
    Friend Function GetPowerRpmCaption() As System.Windows.Forms.Label
        Return _powerRpmCaption
    End Function
    Friend Function GetPowerRpmCombo() As System.Windows.Forms.ComboBox
        Return _powerRpmCombo
    End Function
    Friend Function GetRangeBarOne() As RangeBar
        Return _rangeBarOne
    End Function
    Friend Function GetRangeBarTwo() As RangeBar
        Return _rangeBarTwo
    End Function
    Friend Function GetResultTab() As System.Windows.Forms.TabPage
        Return _resultTab
    End Function
    Friend Function GetResultTabs() As System.Windows.Forms.TabControl
        Return _resultTabs
    End Function
    Friend Function GetRunGroup() As System.Windows.Forms.GroupBox
        Return _runGroup
    End Function
    Friend Function GetRunsCombo() As System.Windows.Forms.ComboBox
        Return _runsCombo
    End Function
    Friend Function GetSampleTab() As System.Windows.Forms.TabPage
        Return _sampleTab
    End Function
    Friend Function GetSaveAsImageMenuItem() As System.Windows.Forms.MenuItem
        Return _saveAsImageMenuItem
    End Function
    Friend Function GetSmoothingCaption() As System.Windows.Forms.Label
        Return _smoothingCaption
    End Function
    Friend Function GetSmoothingCombo() As System.Windows.Forms.ComboBox
        Return _smoothingCombo
    End Function
    Friend Function GetStepTwoLabel() As System.Windows.Forms.Label
        Return _stepTwoLabel
    End Function
    Friend Function GetSyncCheck() As System.Windows.Forms.CheckBox
        Return _syncCheck
    End Function
    Friend Function GetTargetCaption() As System.Windows.Forms.Label
        Return _targetCaption
    End Function
    ''' <summary>
    ''' Returns the field _consecutivePointsBox; the getter name and the field name differ, and
    ''' SetTargetEndBox writes that same field.
    ''' </summary>
    Friend Function GetTargetEndBox() As System.Windows.Forms.TextBox
        Return _consecutivePointsBox
    End Function
    Friend Function GetTargetIncrementBox() As System.Windows.Forms.TextBox
        Return _targetIncrementBox
    End Function
    Friend Function GetTargetIncrementCaption() As System.Windows.Forms.Label
        Return _targetIncrementCaption
    End Function
    Friend Function GetTargetStartBox() As System.Windows.Forms.TextBox
        Return _targetStartBox
    End Function
    Friend Function GetTargetStartCaption() As System.Windows.Forms.Label
        Return _targetStartCaption
    End Function
    ''' <summary>
    ''' Returns the tooltip field that SetToolTip2 assigns.
    ''' </summary>
    Friend Function GetToolTip() As System.Windows.Forms.ToolTip
        Return _toolTip
    End Function
    Friend Function GetTorqueCaption() As System.Windows.Forms.Label
        Return _torqueCaption
    End Function
    Friend Function GetTpsMinBox() As System.Windows.Forms.TextBox
        Return _tpsMinBox
    End Function
    Friend Function GetTpsMinCaption() As System.Windows.Forms.Label
        Return _tpsMinCaption
    End Function
    ''' <summary>
    ''' Returns the toolbar zoom-out button, which uses OnResetZoomClick rather than the menu item's
    ''' handler.
    ''' </summary>
    Friend Function GetZoomOutButton() As System.Windows.Forms.Button
        Return _zoomOutButton
    End Function
    Friend Function GetZoomOutMenuItem() As System.Windows.Forms.MenuItem
        Return _zoomOutMenuItem
    End Function
    ''' <summary>
    ''' Setter pattern used throughout: unhook the old control, store the new one, then hook it.
    ''' Calling this twice with the same button removes and re-adds the handler, so the button still
    ''' has one subscription; removal matches because AddressOf on the same method of the same
    ''' instance yields equal delegates.
    ''' </summary>
    Friend Sub SetCalcPowerButton(ByVal value As System.Windows.Forms.Button)
        If _calcPowerButton IsNot Nothing Then RemoveHandler _calcPowerButton.Click, AddressOf OnCalcPowerClick
        _calcPowerButton = value
        ' AddHandler on a Nothing value raises NullReferenceException, so callers of the wiring
        ' setters must pass a real control.
        AddHandler value.Click, AddressOf OnCalcPowerClick
    End Sub
    ''' <summary>
    ''' Shares OnCalcPowerClick with the calculate-power button, so the menu item and the button run
    ''' the same handler.
    ''' </summary>
    Friend Sub SetCalcPowerTorqueMenuItem(ByVal value As System.Windows.Forms.MenuItem)
        If _calcPowerMenuItem IsNot Nothing Then RemoveHandler _calcPowerMenuItem.Click, AddressOf OnCalcPowerClick
        _calcPowerMenuItem = value
        AddHandler value.Click, AddressOf OnCalcPowerClick
    End Sub
    ''' <summary>
    ''' Stores into _powerTorqueSettingsButton despite the method name, and ties its Click to
    ''' ShowDetailForm.
    ''' </summary>
    Friend Sub SetCalcTorqueButton(ByVal value As System.Windows.Forms.Button)
        If _powerTorqueSettingsButton IsNot Nothing Then RemoveHandler _powerTorqueSettingsButton.Click, AddressOf ShowDetailForm
        _powerTorqueSettingsButton = value
        AddHandler value.Click, AddressOf ShowDetailForm
    End Sub
    ''' <summary>
    ''' Moves the AxisViewChanged subscription to the new chart, so zoom or scroll on a replaced
    ''' chart no longer reaches OnChartViewChanged.
    ''' </summary>
    Friend Sub SetChart(ByVal value As Dundas.Charting.WinControl.Chart)
        If _chart IsNot Nothing Then RemoveHandler _chart.AxisViewChanged, AddressOf OnChartViewChanged
        _chart = value
        AddHandler value.AxisViewChanged, AddressOf OnChartViewChanged
    End Sub
    ''' <summary>
    ''' Plain assignment with no event wiring, the same as the other label, panel, tab and text-box
    ''' setters here.
    ''' </summary>
    Friend Sub SetChartContextMenu(ByVal value As System.Windows.Forms.ContextMenu)
        _chartContextMenu = value
    End Sub
    Friend Sub SetChartTemplateCaption(ByVal value As System.Windows.Forms.Label)
        _chartTemplateCaption = value
    End Sub
    ''' <summary>
    ''' Selection changes in the template combo go to PaletteSelectionChanged.
    ''' </summary>
    Friend Sub SetChartTemplateCombo(ByVal value As System.Windows.Forms.ComboBox)
        If _chartTemplateCombo IsNot Nothing Then RemoveHandler _chartTemplateCombo.SelectedIndexChanged, AddressOf PaletteSelectionChanged
        _chartTemplateCombo = value
        AddHandler value.SelectedIndexChanged, AddressOf PaletteSelectionChanged
    End Sub
    ''' <summary>
    ''' The cross-tab button's Click goes to OpenSettingsEditor.
    ''' </summary>
    Friend Sub SetCrossTabButton(ByVal value As System.Windows.Forms.Button)
        If _crossTabButton IsNot Nothing Then RemoveHandler _crossTabButton.Click, AddressOf OpenSettingsEditor
        _crossTabButton = value
        AddHandler value.Click, AddressOf OpenSettingsEditor
    End Sub
    Friend Sub SetDataItemsPanel(ByVal value As System.Windows.Forms.Panel)
        _dataItemsPanel = value
    End Sub
    ''' <summary>
    ''' The three display checkboxes each map to their own handler: this one to
    ''' ApplySeriesVisibility, the power check to ApplyPrimarySeriesChecks and the torque check to
    ''' ApplyOverlaySeriesChecks.
    ''' </summary>
    Friend Sub SetDisplayLogDataCheck(ByVal value As System.Windows.Forms.CheckBox)
        If _displayLogCheck IsNot Nothing Then RemoveHandler _displayLogCheck.CheckedChanged, AddressOf ApplySeriesVisibility
        _displayLogCheck = value
        AddHandler value.CheckedChanged, AddressOf ApplySeriesVisibility
    End Sub
    Friend Sub SetDisplayPowerCheck(ByVal value As System.Windows.Forms.CheckBox)
        If _displayPowerCheck IsNot Nothing Then RemoveHandler _displayPowerCheck.CheckedChanged, AddressOf ApplyPrimarySeriesChecks
        _displayPowerCheck = value
        AddHandler value.CheckedChanged, AddressOf ApplyPrimarySeriesChecks
    End Sub
    Friend Sub SetDisplayTorqueCheck(ByVal value As System.Windows.Forms.CheckBox)
        If _displayTorqueCheck IsNot Nothing Then RemoveHandler _displayTorqueCheck.CheckedChanged, AddressOf ApplyOverlaySeriesChecks
        _displayTorqueCheck = value
        AddHandler value.CheckedChanged, AddressOf ApplyOverlaySeriesChecks
    End Sub
    ''' <summary>
    ''' The two favourites combos use separate handlers, OnPrimaryListChanged here and
    ''' OnSecondaryListChanged for the second.
    ''' </summary>
    Friend Sub SetFavouritesOneCombo(ByVal value As System.Windows.Forms.ComboBox)
        If _favouritesOneCombo IsNot Nothing Then RemoveHandler _favouritesOneCombo.SelectedIndexChanged, AddressOf OnPrimaryListChanged
        _favouritesOneCombo = value
        AddHandler value.SelectedIndexChanged, AddressOf OnPrimaryListChanged
    End Sub
    Friend Sub SetFavouritesTwoCombo(ByVal value As System.Windows.Forms.ComboBox)
        If _favouritesTwoCombo IsNot Nothing Then RemoveHandler _favouritesTwoCombo.SelectedIndexChanged, AddressOf OnSecondaryListChanged
        _favouritesTwoCombo = value
        AddHandler value.SelectedIndexChanged, AddressOf OnSecondaryListChanged
    End Sub
    Friend Sub SetGearCaption(ByVal value As System.Windows.Forms.Label)
        _gearCaption = value
    End Sub
    Friend Sub SetGearCaptionLabel(ByVal value As System.Windows.Forms.Label)
        _gearCaptionLabel = value
    End Sub
    ''' <summary>
    ''' Stores into _gearCombo and ties its SelectedIndexChanged to OnIntervalIndexChanged.
    ''' </summary>
    Friend Sub SetGearSelector(ByVal value As System.Windows.Forms.ComboBox)
        If _gearCombo IsNot Nothing Then RemoveHandler _gearCombo.SelectedIndexChanged, AddressOf OnIntervalIndexChanged
        _gearCombo = value
        AddHandler value.SelectedIndexChanged, AddressOf OnIntervalIndexChanged
    End Sub
    ''' <summary>
    ''' The horizontal zoom menu item's Click goes to OnCursorToggleClick.
    ''' </summary>
    Friend Sub SetHorizontalZoomMenuItem(ByVal value As System.Windows.Forms.MenuItem)
        If _horizontalZoomMenuItem IsNot Nothing Then RemoveHandler _horizontalZoomMenuItem.Click, AddressOf OnCursorToggleClick
        _horizontalZoomMenuItem = value
        AddHandler value.Click, AddressOf OnCursorToggleClick
    End Sub
    Friend Sub SetLeftPanel(ByVal value As System.Windows.Forms.Panel)
        _leftPanel = value
    End Sub
    Friend Sub SetLineTensionBox(ByVal value As System.Windows.Forms.TextBox)
        _lineTensionBox = value
    End Sub
    Friend Sub SetLineTensionCaption(ByVal value As System.Windows.Forms.Label)
        _lineTensionCaption = value
    End Sub
    ''' <summary>
    ''' Both load buttons feed the single OnLoadLogClick handler, so that handler receives either
    ''' button as its sender.
    ''' </summary>
    Friend Sub SetLoadLogOneButton(ByVal value As System.Windows.Forms.Button)
        If _loadLogOneButton IsNot Nothing Then RemoveHandler _loadLogOneButton.Click, AddressOf OnLoadLogClick
        _loadLogOneButton = value
        AddHandler value.Click, AddressOf OnLoadLogClick
    End Sub
    Friend Sub SetLoadLogTwoButton(ByVal value As System.Windows.Forms.Button)
        If _loadLogTwoButton IsNot Nothing Then RemoveHandler _loadLogTwoButton.Click, AddressOf OnLoadLogClick
        _loadLogTwoButton = value
        AddHandler value.Click, AddressOf OnLoadLogClick
    End Sub
    Friend Sub SetLogOneCaption(ByVal value As System.Windows.Forms.Label)
        _logOneCaption = value
    End Sub
    Friend Sub SetLogOneLabel(ByVal value As System.Windows.Forms.Label)
        _logOneLabel = value
    End Sub
    ''' <summary>
    ''' Both log lists share OnLogItemChecked, which receives either list as its sender when an
    ''' item's check state changes.
    ''' </summary>
    Friend Sub SetLogOneList(ByVal value As System.Windows.Forms.ListView)
        If _logOneList IsNot Nothing Then RemoveHandler _logOneList.ItemChecked, AddressOf OnLogItemChecked
        _logOneList = value
        AddHandler value.ItemChecked, AddressOf OnLogItemChecked
    End Sub
    Friend Sub SetLogTwoLabel(ByVal value As System.Windows.Forms.Label)
        _logTwoLabel = value
    End Sub
    Friend Sub SetLogTwoList(ByVal value As System.Windows.Forms.ListView)
        If _logTwoList IsNot Nothing Then RemoveHandler _logTwoList.ItemChecked, AddressOf OnLogItemChecked
        _logTwoList = value
        AddHandler value.ItemChecked, AddressOf OnLogItemChecked
    End Sub
    Friend Sub SetMainSplitter(ByVal value As System.Windows.Forms.Splitter)
        _mainSplitter = value
    End Sub
    Friend Sub SetMainTab(ByVal value As System.Windows.Forms.TabPage)
        _mainTab = value
    End Sub
    Friend Sub SetMainTabs(ByVal value As System.Windows.Forms.TabControl)
        _mainTabs = value
    End Sub
    ''' <summary>
    ''' The map tracer button's Click goes to OpenDataViewer.
    ''' </summary>
    Friend Sub SetMapTracerButton(ByVal value As System.Windows.Forms.Button)
        If _mapTracerButton IsNot Nothing Then RemoveHandler _mapTracerButton.Click, AddressOf OpenDataViewer
        _mapTracerButton = value
        AddHandler value.Click, AddressOf OpenDataViewer
    End Sub
    Friend Sub SetMaxSamplesBox(ByVal value As System.Windows.Forms.TextBox)
        _maxSamplesBox = value
    End Sub
    Friend Sub SetMaxSamplesCaption(ByVal value As System.Windows.Forms.Label)
        _maxSamplesCaption = value
    End Sub
    Friend Sub SetPeakPowerLabel(ByVal value As System.Windows.Forms.Label)
        _peakPowerLabel = value
    End Sub
    Friend Sub SetPeakPowerTwoLabel(ByVal value As System.Windows.Forms.Label)
        _peakPowerTwoLabel = value
    End Sub
    Friend Sub SetPeakTorqueLabel(ByVal value As System.Windows.Forms.Label)
        _peakTorqueLabel = value
    End Sub
    Friend Sub SetPeakTorqueTwoLabel(ByVal value As System.Windows.Forms.Label)
        _peakTorqueTwoLabel = value
    End Sub
    Friend Sub SetPowerLabel(ByVal value As System.Windows.Forms.Label)
        _powerLabel = value
    End Sub
    Friend Sub SetPowerRpmCaption(ByVal value As System.Windows.Forms.Label)
        _powerRpmCaption = value
    End Sub
    ''' <summary>
    ''' Each selection change in the power RPM combo runs SaveNameSetting, including changes made
    ''' from code.
    ''' </summary>
    Friend Sub SetPowerRpmCombo(ByVal value As System.Windows.Forms.ComboBox)
        If _powerRpmCombo IsNot Nothing Then RemoveHandler _powerRpmCombo.SelectedIndexChanged, AddressOf SaveNameSetting
        _powerRpmCombo = value
        AddHandler value.SelectedIndexChanged, AddressOf SaveNameSetting
    End Sub
    Friend Sub SetRangeBarOne(ByVal value As RangeBar)
        _rangeBarOne = value
    End Sub
    Friend Sub SetRangeBarTwo(ByVal value As RangeBar)
        _rangeBarTwo = value
    End Sub
    Friend Sub SetResultTab(ByVal value As System.Windows.Forms.TabPage)
        _resultTab = value
    End Sub
    Friend Sub SetResultTabs(ByVal value As System.Windows.Forms.TabControl)
        _resultTabs = value
    End Sub
    Friend Sub SetRunGroup(ByVal value As System.Windows.Forms.GroupBox)
        _runGroup = value
    End Sub
    ''' <summary>
    ''' A new run selection runs ZoomToSelectedRange, including selection changes made from code.
    ''' </summary>
    Friend Sub SetRunsCombo(ByVal value As System.Windows.Forms.ComboBox)
        If _runsCombo IsNot Nothing Then RemoveHandler _runsCombo.SelectedIndexChanged, AddressOf ZoomToSelectedRange
        _runsCombo = value
        AddHandler value.SelectedIndexChanged, AddressOf ZoomToSelectedRange
    End Sub
    Friend Sub SetSampleTab(ByVal value As System.Windows.Forms.TabPage)
        _sampleTab = value
    End Sub
    ''' <summary>
    ''' The save-as-image menu item's Click runs ExportChartImage.
    ''' </summary>
    Friend Sub SetSaveAsImageMenuItem(ByVal value As System.Windows.Forms.MenuItem)
        If _saveAsImageMenuItem IsNot Nothing Then RemoveHandler _saveAsImageMenuItem.Click, AddressOf ExportChartImage
        _saveAsImageMenuItem = value
        AddHandler value.Click, AddressOf ExportChartImage
    End Sub
    Friend Sub SetSmoothingCaption(ByVal value As System.Windows.Forms.Label)
        _smoothingCaption = value
    End Sub
    ''' <summary>
    ''' Selection changes in the smoothing combo go to OnModeIndexChanged.
    ''' </summary>
    Friend Sub SetSmoothingCombo(ByVal value As System.Windows.Forms.ComboBox)
        If _smoothingCombo IsNot Nothing Then RemoveHandler _smoothingCombo.SelectedIndexChanged, AddressOf OnModeIndexChanged
        _smoothingCombo = value
        AddHandler value.SelectedIndexChanged, AddressOf OnModeIndexChanged
    End Sub
    Friend Sub SetStepTwoLabel(ByVal value As System.Windows.Forms.Label)
        _stepTwoLabel = value
    End Sub
    ''' <summary>
    ''' Toggling the sync checkbox runs OnOverlayToggled, whether the user or code changes its
    ''' Checked state.
    ''' </summary>
    Friend Sub SetSyncCheck(ByVal value As System.Windows.Forms.CheckBox)
        If _syncCheck IsNot Nothing Then RemoveHandler _syncCheck.CheckedChanged, AddressOf OnOverlayToggled
        _syncCheck = value
        AddHandler value.CheckedChanged, AddressOf OnOverlayToggled
    End Sub
    Friend Sub SetTargetCaption(ByVal value As System.Windows.Forms.Label)
        _targetCaption = value
    End Sub
    ''' <summary>
    ''' Writes _consecutivePointsBox, the same field GetTargetEndBox reads, with no event wiring.
    ''' </summary>
    Friend Sub SetTargetEndBox(ByVal value As System.Windows.Forms.TextBox)
        _consecutivePointsBox = value
    End Sub
    Friend Sub SetTargetIncrementBox(ByVal value As System.Windows.Forms.TextBox)
        _targetIncrementBox = value
    End Sub
    Friend Sub SetTargetIncrementCaption(ByVal value As System.Windows.Forms.Label)
        _targetIncrementCaption = value
    End Sub
    Friend Sub SetTargetStartBox(ByVal value As System.Windows.Forms.TextBox)
        _targetStartBox = value
    End Sub
    Friend Sub SetTargetStartCaption(ByVal value As System.Windows.Forms.Label)
        _targetStartCaption = value
    End Sub
    ''' <summary>
    ''' Assigns the tooltip field; the method name ends in 2 while its getter is GetToolTip.
    ''' </summary>
    Friend Sub SetToolTip2(ByVal value As System.Windows.Forms.ToolTip)
        _toolTip = value
    End Sub
    Friend Sub SetTorqueCaption(ByVal value As System.Windows.Forms.Label)
        _torqueCaption = value
    End Sub
    Friend Sub SetTpsMinBox(ByVal value As System.Windows.Forms.TextBox)
        _tpsMinBox = value
    End Sub
    Friend Sub SetTpsMinCaption(ByVal value As System.Windows.Forms.Label)
        _tpsMinCaption = value
    End Sub
    ''' <summary>
    ''' The button and the menu item for zooming out use different handlers, OnResetZoomClick here
    ''' and OnResetZoomToolClick for the menu item.
    ''' </summary>
    Friend Sub SetZoomOutButton(ByVal value As System.Windows.Forms.Button)
        If _zoomOutButton IsNot Nothing Then RemoveHandler _zoomOutButton.Click, AddressOf OnResetZoomClick
        _zoomOutButton = value
        AddHandler value.Click, AddressOf OnResetZoomClick
    End Sub
    Friend Sub SetZoomOutMenuItem(ByVal value As System.Windows.Forms.MenuItem)
        If _zoomOutMenuItem IsNot Nothing Then RemoveHandler _zoomOutMenuItem.Click, AddressOf OnResetZoomToolClick
        _zoomOutMenuItem = value
        AddHandler value.Click, AddressOf OnResetZoomToolClick
    End Sub

End Class
