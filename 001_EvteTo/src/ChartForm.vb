Partial Friend NotInheritable Class ChartForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Field initializers run before the constructor body, so this name and the two area names
    ''' below are set before InitializeComponent runs.
    ''' </summary>
    Private SeriesNameSuffix As String = StringTable.egs(-1388875051)

    Private IsCompact As Boolean

    Dim _primaryDataSet As DataSet

    Dim LoadedData As DataSet

    Dim _crossTabData As DataSet

    Dim _secondaryDataSet As DataSet

    Public ColumnBindings As New ArrayList

    ''' <summary>
    ''' Holds Date.MinValue until something assigns it.
    ''' </summary>
    Public LastLogTime As Date

    Private _logPathOne As String

    Friend WithEvents _mapTracerButton As System.Windows.Forms.Button

    Private _logPathTwo As String

    Friend WithEvents _logTwoLabel As System.Windows.Forms.Label

    Friend WithEvents _crossTabButton As System.Windows.Forms.Button

    Public SelectedLogName As String

    Friend WithEvents _powerRpmCaption As System.Windows.Forms.Label
    Friend WithEvents _powerRpmCombo As System.Windows.Forms.ComboBox
    Friend WithEvents _torqueCaption As System.Windows.Forms.Label
    Friend WithEvents _gearCaption As System.Windows.Forms.Label
    Friend WithEvents _smoothingCombo As System.Windows.Forms.ComboBox

    Private _isLoaded As Boolean

    Friend WithEvents _smoothingCaption As System.Windows.Forms.Label

    Private ShowOverlay As Boolean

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
    Public WithEvents _logOneList As System.Windows.Forms.ListView
    Friend WithEvents _favouritesOneCombo As System.Windows.Forms.ComboBox

    Private _isInitialized As Boolean = False

    Private _components As System.ComponentModel.IContainer

    Friend WithEvents _chartContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents _chart As Dundas.Charting.WinControl.Chart
    Friend WithEvents _dataItemsPanel As System.Windows.Forms.Panel
    Friend WithEvents _mainSplitter As System.Windows.Forms.Splitter
    Friend WithEvents _leftPanel As System.Windows.Forms.Panel
    Friend WithEvents _toolTip As System.Windows.Forms.ToolTip
    Friend WithEvents _loadLogTwoButton As System.Windows.Forms.Button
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

    Private _isBusy As Boolean = False

    Private _dragStartX As Integer

    Private _dragStartY As Integer

    Private _isDirty As Boolean

    Private _isRefreshing As Boolean

    ''' <summary>
    ''' The compact flag is stored only after the designer setup has finished.
    ''' </summary>
    Public Sub New(ByVal compact As Boolean)
        InitializeComponent()
        ' IsCompact is assigned after InitializeComponent returns, so any code that runs during
        ' InitializeComponent sees it as False.
        IsCompact = compact
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is disposed only on an explicit Dispose. When this runs with disposing
        ' False, other managed objects may already be finalized and must not be touched. The
        ' Nothing check covers a form whose designer code created no container.
        If disposing AndAlso _components IsNot Nothing Then
            _components.Dispose()
        End If
        ' The base call runs whether disposing is True or False, so the form's own cleanup always
        ' happens on both paths.
        MyBase.Dispose(disposing)
    End Sub

End Class
