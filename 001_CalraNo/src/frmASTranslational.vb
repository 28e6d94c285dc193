''' <summary>
''' Edits the translational filter settings: on load it reads a elmeZa.FilterTranslational from
''' MainMod.AppPath and copies its variables into the controls, and OK copies the controls back into
''' a fresh instance and writes it to the same path. The master check box enables or disables every
''' dependent control through its CheckStateChanged handler. Cancel closes without writing, so
''' nothing is persisted.
''' </summary>
Friend Class frmASTranslational
	Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Closes without calling Write, so edits made on the form are dropped.
    ''' </summary>
    Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Checked enables the response options, the text-cleanup check boxes and the threshold slider;
    ''' Unchecked and Indeterminate both disable them.
    ''' </summary>
    Private Sub chkKeywordEnabled_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkKeywordEnabled.CheckStateChanged
        If chkKeywordEnabled.CheckState = System.Windows.Forms.CheckState.Checked Then
            OptionFail0.Enabled = True
            OptionFail1.Enabled = True
            OptionFail2.Enabled = True
            OptionFail3.Enabled = True
            OptionFail4.Enabled = True
            chkRemoveNumbers.Enabled = True
            chkRemoveSpaces.Enabled = True
            chkRemoveSymbols.Enabled = True
            chkTransSymbols.Enabled = True
            chkTransNonUS.Enabled = True
            trackThres.Enabled = True
        Else
            OptionFail0.Enabled = False
            OptionFail1.Enabled = False
            OptionFail2.Enabled = False
            OptionFail3.Enabled = False
            OptionFail4.Enabled = False
            chkRemoveNumbers.Enabled = False
            chkRemoveSpaces.Enabled = False
            chkRemoveSymbols.Enabled = False
            chkTransSymbols.Enabled = False
            chkTransNonUS.Enabled = False
            trackThres.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The dependent controls start disabled because setting the master box to Unchecked when it
    ''' already is raises no CheckStateChanged, so nothing else would disable them.
    ''' </summary>
    Private Sub frmASKeywords_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        OptionFail0.Enabled = False 'Return to sender
        OptionFail1.Enabled = False 'Send to filter account
        OptionFail2.Enabled = False 'Delete message
        OptionFail3.Enabled = False 'Send to filter account and notify sender
        OptionFail4.Enabled = False 'Tag subject with [SPAM]

        chkRemoveNumbers.Enabled = False
        chkRemoveSpaces.Enabled = False
        chkRemoveSymbols.Enabled = False
        chkTransSymbols.Enabled = False
        chkTransNonUS.Enabled = False
        trackThres.Enabled = False

        Dim fileKeywords As elmeZa.FilterTranslational = New elmeZa.FilterTranslational

        ' Read must run before the With block, or the controls would show the values of a fresh,
        ' unread instance.
        fileKeywords.Read(MainMod.AppPath)
        With fileKeywords
            chkRemoveNumbers.Checked = .variables.boolRemoveNumbers
            chkRemoveSpaces.Checked = .variables.boolRemoveHtml
            chkRemoveSymbols.Checked = .variables.boolRemoveSymbols

            chkTransSymbols.Checked = .variables.boolTransSymbols
            chkTransNonUS.Checked = .variables.boolTransNonUS
            ' A TrackBar throws ArgumentOutOfRangeException if the stored threshold lies outside
            ' its Minimum and Maximum; SelectedIndex below does the same for an index the combo
            ' box has no item for.
            trackThres.Value = .variables.intThreshold

            cboList.SelectedIndex = Val(.variables.intList)

            ' Setting the state here raises CheckStateChanged when it changes, which re-enables
            ' the dependent controls for a filter stored as enabled.
            If .variables.boolEnabled Then chkKeywordEnabled.CheckState = System.Windows.Forms.CheckState.Checked Else chkKeywordEnabled.CheckState = System.Windows.Forms.CheckState.Unchecked

            Select Case .variables.intResponse
                Case 0
                    OptionFail0.Checked = True
                Case 1
                    OptionFail1.Checked = True
                Case 2
                    OptionFail2.Checked = True
                Case 3
                    OptionFail3.Checked = True
                Case 4
                    OptionFail4.Checked = True
                ' Any stored response outside 0 to 4, for example 7, falls back to the first
                ' option.
                Case Else
                    OptionFail0.Checked = True
            End Select
        End With

    End Sub

    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
        ' The instance is not read first, so every value written comes from the controls.
        Dim fileKeywords As elmeZa.FilterTranslational = New elmeZa.FilterTranslational
        With fileKeywords
            ' True for both Checked and Indeterminate, because only Unchecked counts as off.
            .variables.boolEnabled = Not chkKeywordEnabled.CheckState = CheckState.Unchecked
            If OptionFail0.Checked = True Then .variables.intResponse = 0
            If OptionFail1.Checked = True Then .variables.intResponse = 1
            If OptionFail2.Checked = True Then .variables.intResponse = 2
            ' When several options are checked, the last checked one in this order wins.
            If OptionFail3.Checked = True Then fileKeywords.variables.intResponse = 3
            If OptionFail4.Checked = True Then fileKeywords.variables.intResponse = 4
            .variables.boolRemoveNumbers = chkRemoveNumbers.Checked
            .variables.boolRemoveHtml = chkRemoveSpaces.Checked
            .variables.boolRemoveSymbols = chkRemoveSymbols.Checked

            .variables.boolTransSymbols = chkTransSymbols.Checked
            .variables.boolTransNonUS = chkTransNonUS.Checked
            .variables.intThreshold = trackThres.Value

            ' SelectedIndex is -1 when no list entry is selected, and that value is stored.
            .variables.intList = cboList.SelectedIndex

            fileKeywords.Write(MainMod.AppPath)
        End With
        Me.Close()
    End Sub

End Class
