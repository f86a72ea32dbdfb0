''' <summary>
''' Provides an incremental search over the items of an attached ListBox, with case-insensitive
''' substring matching. Typing arms a search from the top of the list. Each button press selects the
''' next match and advances. The button label moves from GO to NEXT while further matches remain,
''' then to CLOSE, and a final press hides the control.
''' </summary>
Public Class i68SearchControl

    ''' <summary>
    ''' Must be assigned before the search button is clicked, since the click handler and the search
    ''' both read its items and selection.
    ''' </summary>
    Public Property SearchingList As ListBox
    ''' <summary>
    ''' Holds where the next search starts, and after a search the first match found, or -1 if there
    ''' was none.
    ''' </summary>
    Public Property ItemFoundIndex As Integer
    Public Property HaveToSearch As Boolean = False
    Public Property OtherItemFound As Boolean = False
    Public Property CanLooseData As Boolean = False

    ''' <summary>
    ''' The setter colours both buttons, but the getter reports only the search button.
    ''' </summary>
    Public Property ButtonsBackColor() As Color
        Get
            Return Me.searchbutton.BackColor
        End Get
        Set(ByVal value As Color)
            Me.searchbutton.BackColor = value
            Me.errorbutton.BackColor = value
            If Me.DesignMode Then Me.Refresh()
        End Set
    End Property

    Public Property ButtonsForeColor() As Color
        Get
            Return Me.searchbutton.ForeColor
        End Get
        Set(ByVal value As Color)
            Me.searchbutton.ForeColor = value
            Me.errorbutton.ForeColor = value
            If Me.DesignMode Then Me.Refresh()
        End Set
    End Property

    Public Overrides Property ForeColor() As Color
        Get
            Return Me.textbox.ForeColor
        End Get
        Set(ByVal value As Color)
            Me.textbox.ForeColor = value
            If Me.DesignMode Then Me.Refresh()
        End Set
    End Property

    <System.ComponentModel.Browsable(True), _
    System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Always)> _
    Public Overrides Property Text() As String
        Get
            Return Me.textbox.Text
        End Get
        Set(ByVal Value As String)
            Me.textbox.Text = Value
            If Me.DesignMode Then Me.Refresh()
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
        CustomizeLayout()
    End Sub

    ''' <summary>
    ''' Clears the text on both hide and show; because empty text is ignored by TextChanged, the
    ''' search state is left unchanged until the user types again.
    ''' </summary>
    Private Sub i68SearchControl_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        Me.Text = ""
    End Sub

    Private Sub searchbutton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles searchbutton.Click

        If Me.HaveToSearch Then
            SearchStringItems()
            ' A result of -1 leaves the current selection untouched.
            If Me.ItemFoundIndex >= 0 And Me.ItemFoundIndex <> Me.SearchingList.SelectedIndex Then Me.SearchingList.SelectedIndex = Me.ItemFoundIndex
            If Me.OtherItemFound Then
                ' Resumes just after the selected match, so the same item is not found twice.
                Me.ItemFoundIndex = Me.SearchingList.SelectedIndex + 1
                Me.searchbutton.Text = "NEXT"
            Else
                ' With no second match, the next press falls to the hide branch below.
                Me.HaveToSearch = False
                Me.searchbutton.Text = "CLOSE"
            End If
        Else
            Me.Visible = False
        End If

    End Sub

    Private Sub errorbutton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles errorbutton.Click
        Me.errorbutton.Visible = False
    End Sub

    Private Sub textbox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles textbox.TextChanged
        ' Any non-empty edit restarts the search from item 0.
        If Not String.IsNullOrEmpty(Me.textbox.Text) Then
            Me.ItemFoundIndex = 0
            Me.HaveToSearch = True
            Me.searchbutton.Text = "GO"
        End If
    End Sub

    Public Sub CustomizeLayout()
        Me.errorbutton.Visible = False
    End Sub

#Region "SearchingStringMethods"

    ''' <summary>
    ''' Records the first match at or after ItemFoundIndex and returns True only if a second one
    ''' exists. For items apple, grape, pear and text "ap" from 0, it sets index 0 and returns True
    ''' at grape. From 1 it sets 1 and returns False.
    ''' </summary>
    Private Function SearchStringItems() As Boolean
        Dim stringcomp As String = Me.textbox.Text.ToLower
        Dim issomethingfound As Boolean = False
        Dim stringtocheck As String

        ' With no text, or nothing left to search, nothing is found.
        If stringcomp = "" Or Me.SearchingList.Items.Count - Me.ItemFoundIndex = 0 Then
            Me.ItemFoundIndex = -1
            Me.OtherItemFound = False
            Return False
        End If

        Dim i As Integer = Me.ItemFoundIndex
        Me.ItemFoundIndex = -1
        Me.OtherItemFound = False
        Do While Not Me.OtherItemFound And i <= Me.SearchingList.Items.Count - 1
            stringtocheck = Me.SearchingList.Items.Item(i).ToString.ToLower
            If stringcomp = stringtocheck OrElse stringtocheck.IndexOf(stringcomp) >= 0 Then
                If Not issomethingfound Then
                    issomethingfound = True
                    Me.ItemFoundIndex = i
                Else
                    ' Stops at the second match, which is left to be found by the next search.
                    Me.OtherItemFound = True
                    Return Me.OtherItemFound
                End If
            End If
            i += 1
        Loop

        Return Me.OtherItemFound
    End Function

#End Region

End Class
