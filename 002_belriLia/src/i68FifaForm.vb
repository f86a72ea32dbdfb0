Imports FifaLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class i68FifaForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The component container is disposed only on an explicit Dispose, not from the finalizer
        ' path.
        If disposing AndAlso components IsNot Nothing Then
            ' Disposing the container releases only components registered in it; the controls in
            ' Controls are disposed by the base form's own Dispose.
            components.Dispose()
        End If
        ' The base form is always disposed, whether or not components exist.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(i68FifaForm))
        Me.btnFlag = New System.Windows.Forms.Button()
        Me.btnFifaFS = New System.Windows.Forms.Button()
        Me.btnFifaMaster = New System.Windows.Forms.Button()
        Me.cbJobs = New System.Windows.Forms.ComboBox()
        Me.btnRevMod = New System.Windows.Forms.Button()
        Me.lblStatus = New i68ShadowLabel()
        Me.lblMain = New i68ShadowLabel()
        Me.bbBar = New i68BevelBar()
        Me.SuspendLayout()
        '
        'btnFlag
        '
        Me.btnFlag.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnFlag.FlatAppearance.BorderSize = 0
        Me.btnFlag.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnFlag.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnFlag.Location = New System.Drawing.Point(405, 50)
        Me.btnFlag.Margin = New System.Windows.Forms.Padding(2)
        Me.btnFlag.Name = "btnFlag"
        Me.btnFlag.Size = New System.Drawing.Size(65, 32)
        Me.btnFlag.TabIndex = 30
        Me.btnFlag.UseVisualStyleBackColor = True
        '
        'btnFifaFS
        '
        Me.btnFifaFS.BackColor = System.Drawing.Color.Transparent
        Me.btnFifaFS.BackgroundImage = CType(resources.GetObject("btnFifaFS.BackgroundImage"), System.Drawing.Image)
        Me.btnFifaFS.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnFifaFS.FlatAppearance.BorderSize = 0
        Me.btnFifaFS.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnFifaFS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFifaFS.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnFifaFS.Location = New System.Drawing.Point(455, 100)
        Me.btnFifaFS.Margin = New System.Windows.Forms.Padding(2)
        Me.btnFifaFS.Name = "btnFifaFS"
        Me.btnFifaFS.Size = New System.Drawing.Size(108, 50)
        Me.btnFifaFS.TabIndex = 40
        Me.btnFifaFS.UseVisualStyleBackColor = True
        '
        'btnFifaMaster
        '
        Me.btnFifaMaster.BackColor = System.Drawing.Color.Transparent
        Me.btnFifaMaster.BackgroundImage = CType(resources.GetObject("btnFifaMaster.BackgroundImage"), System.Drawing.Image)
        Me.btnFifaMaster.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnFifaMaster.FlatAppearance.BorderSize = 0
        Me.btnFifaMaster.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnFifaMaster.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFifaMaster.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnFifaMaster.Location = New System.Drawing.Point(455, 154)
        Me.btnFifaMaster.Margin = New System.Windows.Forms.Padding(2)
        Me.btnFifaMaster.Name = "btnFifaMaster"
        Me.btnFifaMaster.Size = New System.Drawing.Size(108, 111)
        Me.btnFifaMaster.TabIndex = 41
        Me.btnFifaMaster.UseVisualStyleBackColor = True
        '
        'cbJobs
        '
        Me.cbJobs.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.cbJobs.DropDownHeight = 110
        Me.cbJobs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbJobs.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbJobs.IntegralHeight = False
        Me.cbJobs.Items.AddRange(New Object() {"Operation"})
        Me.cbJobs.Location = New System.Drawing.Point(116, 315)
        Me.cbJobs.MaxDropDownItems = 5
        Me.cbJobs.Name = "cbJobs"
        Me.cbJobs.Size = New System.Drawing.Size(345, 25)
        Me.cbJobs.TabIndex = 51
        '
        'btnRevMod
        '
        Me.btnRevMod.BackColor = System.Drawing.Color.Transparent
        Me.btnRevMod.BackgroundImage = CType(resources.GetObject("btnRevMod.BackgroundImage"), System.Drawing.Image)
        Me.btnRevMod.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnRevMod.FlatAppearance.BorderSize = 0
        Me.btnRevMod.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnRevMod.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRevMod.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnRevMod.Location = New System.Drawing.Point(11, 171)
        Me.btnRevMod.Margin = New System.Windows.Forms.Padding(2)
        Me.btnRevMod.Name = "btnRevMod"
        Me.btnRevMod.Size = New System.Drawing.Size(108, 108)
        Me.btnRevMod.TabIndex = 52
        Me.btnRevMod.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblStatus.FlashingInterval = 250
        Me.lblStatus.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.Color.Gainsboro
        Me.lblStatus.HoverBackcolor = System.Drawing.Color.Transparent
        Me.lblStatus.HoverForeColor = System.Drawing.Color.DarkOrange
        Me.lblStatus.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblStatus.IsFlashingEnabled = False
        Me.lblStatus.IsMouseActive = False
        Me.lblStatus.Location = New System.Drawing.Point(21, 141)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.ShadowColor = System.Drawing.Color.Black
        Me.lblStatus.ShadowOffsets = New System.Drawing.Point(5, 4)
        Me.lblStatus.Size = New System.Drawing.Size(429, 78)
        Me.lblStatus.TabIndex = 7
        Me.lblStatus.Text = "Status Label"
        '
        'lblMain
        '
        Me.lblMain.BackColor = System.Drawing.Color.Transparent
        Me.lblMain.FlashingInterval = 250
        Me.lblMain.Font = New System.Drawing.Font("Verdana", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMain.ForeColor = System.Drawing.Color.DarkOrange
        Me.lblMain.HoverBackcolor = System.Drawing.Color.Transparent
        Me.lblMain.HoverForeColor = System.Drawing.Color.Gainsboro
        Me.lblMain.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblMain.IsFlashingEnabled = False
        Me.lblMain.IsMouseActive = False
        Me.lblMain.Location = New System.Drawing.Point(21, 111)
        Me.lblMain.Name = "lblMain"
        Me.lblMain.ShadowColor = System.Drawing.Color.Black
        Me.lblMain.ShadowOffsets = New System.Drawing.Point(5, 6)
        Me.lblMain.Size = New System.Drawing.Size(629, 65)
        Me.lblMain.TabIndex = 38
        Me.lblMain.Text = "i68Creations"
        '
        'bbBar
        '
        Me.bbBar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.bbBar.BarColor = System.Drawing.Color.LimeGreen
        Me.bbBar.BoxColor = System.Drawing.Color.SlateGray
        Me.bbBar.ComboItems = Nothing
        Me.bbBar.Delay = 25
        Me.bbBar.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bbBar.IsAutoIncrementEnabled = False
        Me.bbBar.LabelColor = System.Drawing.Color.DarkOrange
        Me.bbBar.LabelText = "Current operation"
        Me.bbBar.Location = New System.Drawing.Point(106, 284)
        Me.bbBar.Maximum = 100
        Me.bbBar.Minimum = 0
        Me.bbBar.Name = "bbBar"
        Me.bbBar.Size = New System.Drawing.Size(364, 64)
        Me.bbBar.StepMaximum = 100
        Me.bbBar.StepMinimum = 0
        Me.bbBar.TabIndex = 49
        Me.bbBar.TextColor = System.Drawing.Color.DarkOrange
        Me.bbBar.Value = 0
        '
        'i68FifaForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.SlateGray
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(638, 396)
        Me.Controls.Add(Me.btnRevMod)
        Me.Controls.Add(Me.cbJobs)
        Me.Controls.Add(Me.btnFifaMaster)
        Me.Controls.Add(Me.btnFifaFS)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.lblMain)
        Me.Controls.Add(Me.btnFlag)
        Me.Controls.Add(Me.bbBar)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "i68FifaForm"
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' These control fields stay Nothing until InitializeComponent assigns them, so any code that
    ''' reaches them before that call gets a null reference.
    ''' </summary>
    Public WithEvents btnFlag As System.Windows.Forms.Button
    Public WithEvents lblStatus As i68ShadowLabel
    Public WithEvents lblMain As i68ShadowLabel
    Public WithEvents btnFifaFS As System.Windows.Forms.Button
    Public WithEvents btnFifaMaster As System.Windows.Forms.Button
    ''' <summary>
    ''' The CurrentOperationLabelText setter writes to this bar at run time, so bbBar must already
    ''' be assigned before that property is set.
    ''' </summary>
    Public WithEvents bbBar As i68BevelBar
    Public WithEvents cbJobs As System.Windows.Forms.ComboBox
    Public WithEvents btnRevMod As System.Windows.Forms.Button

#Region "Shared Fields"
    ''' <summary>
    ''' The one and only <see cref="i68GameManager"></see> for the application
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Manager As New i68GameManager
    ''' <summary>
    ''' The one and only <see cref="INIFile"></see> for managing the Applications' labels and language
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared LanguageReader As New INIFile

    ''' <summary>
    ''' Shared flags: one value for every form in the application, so a form that sets them affects
    ''' what all others read.
    ''' </summary>
    Public Shared isWorkCompleted As Boolean = False
    Public Shared isWorkInterrupted As Boolean = False
#End Region

#Region "Properties"

#End Region

#Region "Overriden Properties"
    ''' <summary>
    ''' InitializeComponent sets BackColor to SlateGray through this override, so that first
    ''' assignment also passes through the DesignMode check.
    ''' </summary>
    Public Overrides Property BackColor() As System.Drawing.Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            MyBase.BackColor = value
            ' Only the designer surface gets an explicit repaint here; at run time nothing beyond
            ' the base setter is done.
            If DesignMode Then Invalidate()
        End Set
    End Property

#End Region

#Region "Custom Fields"

#End Region

#Region "Custom shared properties"
#End Region

#Region "Events"
    ''' <summary>
    ''' Each event has its own handler delegate type, so subscribers must match that delegate's
    ''' signature when attaching with AddHandler or Handles.
    ''' </summary>
    Public Event CurrentJobChanged As CurrentJobChangedEventHandler
    Public Event FifaFSButtonClick As FifaFSButtonClickEventHandler
    Public Event FifaMasterButtonClick As FifaMasterButtonClickEventHandler
    Public Event FlagButtonClick As FlagButtonClickEventHandler
    Public Event MainLabelChanged As MainLabelChangedEventHandler
    Public Event RevModButtonClick As RevModButtonClickEventHandler
    Public Event StatusLabelChanged As StatusLabelChangedEventHandler
#End Region

#Region "Custom local properties"

    ''' <summary>
    ''' Until the first set, the field holds the enum's zero value and no CurrentStatusChanged has
    ''' been raised.
    ''' </summary>
    Private _CurrentStatus As FormStatusModes
    Public Property CurrentStatus As FormStatusModes
        Get
            Return _CurrentStatus
        End Get
        Set(value As FormStatusModes)
            _CurrentStatus = value
            ' Raised on every run-time set, even when the new status equals the old one; never
            ' raised in the designer.
            If Not DesignMode Then RaiseEvent CurrentStatusChanged(Me, New EventArgs)
        End Set
    End Property

    Public Event CurrentStatusChanged As CurrentStatusChangedEventHandler

    ''' <summary>
    ''' This field starts as Nothing, independent of bbBar.LabelText, which InitializeComponent sets
    ''' to "Current operation". Reading the property before any set therefore returns Nothing, not
    ''' the text shown on the bar.
    ''' </summary>
    Private _CurrentOperationLabelText As String

    Public Property CurrentOperationLabelText As String
        Get
            Return _CurrentOperationLabelText
        End Get
        Set(value As String)
            ' VB string <> treats Nothing and "" as equal, so setting Nothing while the bar shows
            ' "" leaves the bar untouched.
            _CurrentOperationLabelText = value
            ' The text is always stored, but the bar label is only touched at run time and only
            ' when it differs, so the bar does not repaint for an unchanged label.
            If Not DesignMode Then If bbBar.LabelText <> _CurrentOperationLabelText Then bbBar.LabelText = _CurrentOperationLabelText
        End Set
    End Property

    Private _MainLabelText As String
    Private _StatusLabelText As String

    ''' <summary>
    ''' These are public instance fields with default values False, 0 and 0, and each form keeps its
    ''' own copy.
    ''' </summary>
    Public isDragging As Boolean
    Public mouseX As Integer
    Public mouseY As Integer

    ''' <summary>
    ''' Shared backing field: setting CurrentLanguage on any form changes the value every form
    ''' reads, but ApplicationLanguageChanged is raised only by the form whose setter ran.
    ''' </summary>
    Private Shared _CurrentLanguage As ApplicationLanguages
    ''' <summary>
    ''' Unlike the shared _CurrentLanguage, this field is per instance, so two forms can hold
    ''' different defaults while reading one current language.
    ''' </summary>
    Public DefaultLanguage As ApplicationLanguages

    Public Property CurrentLanguage As ApplicationLanguages
        Get
            ' Returns the shared value, so it may reflect a set made on another form instance.
            Return _CurrentLanguage
        End Get
        Set(value As ApplicationLanguages)
            _CurrentLanguage = value
            ' Raised on every set, including in design mode and when the value is unchanged.
            RaiseEvent ApplicationLanguageChanged(Me, New EventArgs)
        End Set
    End Property

    ''' <summary>
    ''' The sender is the form whose setter ran; other forms read the new language but receive no
    ''' event.
    ''' </summary>
    Public Event ApplicationLanguageChanged As ApplicationLanguageChangedEventHandler

    ''' <summary>
    ''' This per-form field is Nothing until some code assigns a thread to it.
    ''' </summary>
    Public trdWork As Threading.Thread

#End Region

End Class
