''' <summary>
''' Options dialog for view representation settings. The caller sets the properties before showing
''' the form and reads them back after it closes. Only Save copies the control states into the
''' properties. Cancel leaves them as they were.
''' </summary>
Public Class More_Options_Form

#Region "Properties Saved with file"
    ''' <summary>
    ''' Determines the state of the Includevirtual checkbox when the Automatic Generation dialog is loaded.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Includevirtual As Boolean = False

    ''' <summary>
    ''' Determines the state of the LockAfter checkbox when the Automatic Generation dialog is loaded.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property LockAfter As Boolean = False

    ''' <summary>
    ''' Determines the state of the FitToScreen checkbox when the Automatic Generation dialog is loaded.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property FitToScreen As Boolean = False

    ''' <summary>
    ''' Determines the state of the ZoomWithTransition checkbox when the Automatic Generation dialog is loaded.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ZoomWithTransition As Boolean = False

    ''' <summary>
    ''' Determines the state of the NotifyIfQuantityExceeds numeric up-down box when the Automatic Generation dialog is loaded.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NotifyIfQuantityExceeds As Integer = 30


    ''' <summary>
    ''' Determines the state of the FitToScreenOnCreate checkbox when the Automatic Generation dialog is loaded.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property FitToScreenOnCreate As Boolean = True

    ''' <summary>
    ''' Determines the state of the FastUpdate checkbox when the Automatic Generation dialog is loaded.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property FastUpdate As Boolean = True

    ''' <summary>
    ''' Determines the state of the RenumberBOM checkbox when the Automatic Generation dialog is loaded.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property RenumberBOM As Boolean = False

    ''' <summary>
    ''' Determines the state of the IncludeFNInBOM checkbox when the Automatic Generation dialog is loaded.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IncludeFNInBOM As Boolean = False

    ''' <summary>
    ''' Determines the state of the One Occurrence Only checkbox when the Automatic Generation dialog is loaded.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property OneOccurrenceOnly As Boolean = False
#End Region
    ''' <summary>
    ''' Load in options from the properties and set up tooltips
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub More_Options_Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Every control is overwritten from its property here, so the designer's Checked values
        ' never reach the user. The RenumberBOM and BOMIncludeFN boxes are checked in the designer
        ' but still open unticked under the default False properties. Properties must be set
        ' before Show or ShowDialog, because Load reads them only once.
        CheckBoxIncludeVirtual.Checked = Includevirtual
        CheckBoxLockAfter.Checked = LockAfter
        CheckBoxFitToScreen.Checked = FitToScreen
        CheckBoxZoomWithTransition.Checked = ZoomWithTransition
        ' NumericUpDown throws ArgumentOutOfRangeException if the value is outside
        ' Minimum..Maximum. No range is set in the designer, so the defaults of 0..100 apply, and
        ' a stored threshold of 150 would fail on load. The spinner steps by 5, but typed values
        ' need not be multiples of 5.
        NumericUpDownNotifyQTY.Value = NotifyIfQuantityExceeds
        CheckBoxFitToScreenOnCreate.Checked = FitToScreenOnCreate
        CheckBoxFastUpdate.Checked = FastUpdate
        ' These three settings sit in the "BOM Reps Only" group, while all the others sit in "All
        ' Reps".
        CheckBoxRenumberBOM.Checked = RenumberBOM
        CheckBoxOneOccurrenceOnly.Checked = OneOccurrenceOnly
        CheckBoxBOMIncludeFN.Checked = IncludeFNInBOM

        '''''''''''''''''''''''''''''''''''
        'TOOLTIPS FOR VARIOUS FUNCTIONS'
        '''''''''''''''''''''''''''''''''''
        Dim toolTip_MoreOptions As New ToolTip()
        ' Set up the delays for the ToolTip.
        toolTip_MoreOptions.AutoPopDelay = 8000
        ' Delays are in milliseconds. The tip appears after 1 s, stays for 8 s, and moving to
        ' another control reshows after 0.5 s. ShowAlways lets tips appear even when the form is
        ' not the active window.
        toolTip_MoreOptions.InitialDelay = 1000
        toolTip_MoreOptions.ReshowDelay = 500
        toolTip_MoreOptions.ShowAlways = True

        ' Set up the ToolTip text for the Object.
        toolTip_MoreOptions.SetToolTip(CheckBoxIncludeVirtual, "When ticked, any virtual components in the assembly will be included (assuming they are" + ControlChars.Lf + "visible in the 'Structured' Bill of Materials - i.e. they have not been set to 'phantom' or 'reference')." _
                                                                & ControlChars.Lf & ControlChars.Lf & "Note: As virtual components do not contain geometry, they will only be visible in the assembly browser, and any parts lists that are filtered using the view rep. " & ControlChars.Lf _
                                                                & "Leave this option unticked unless you specifically require virtual components in filtered parts lists - as it requires extra processing and will slow down updates...")

        toolTip_MoreOptions.SetToolTip(CheckBoxLockAfter, "When ticked, all view representations will be automatically locked after creation." & ControlChars.Lf & ControlChars.Lf _
                                                            & "Note - this has the benefit of preventing overrides to view representation contents between updates" & ControlChars.Lf _
                                                            & "but adds ~25% to the time the tool takes to run.")

        toolTip_MoreOptions.SetToolTip(CheckBoxFitToScreen, "Ensure that the visible components are 'fit to screen' when using the 'View selected' button in the manage dialogue box." & ControlChars.Lf & ControlChars.Lf _
                                                           & "Note this will not ensure that view reps are fit to screen when viewing them manually through the Inventor representations browser as normal - see option above for this....")
        toolTip_MoreOptions.SetToolTip(CheckBoxZoomWithTransition, "When ticked, use of the forward and reverse tools will perform smooth transitions between view representations." & ControlChars.Lf _
                                                           & "(Leave this box unticked for fastest user operation.)")
        ' The tip is attached to the label, so hovering over the spinner itself shows nothing.
        toolTip_MoreOptions.SetToolTip(NotifyLabel, "Receive an information message box if the quantity of view representations you are about to generate exceeds" & ControlChars.Lf _
                                                                & "this amount. (Otherwise the user may not be aware of this quantity if 'Multiple' view representations are being added - i.e. one view rep for each value of the 'Description' iProperty...)")
        toolTip_MoreOptions.SetToolTip(CheckBoxFitToScreenOnCreate, "Ensure that the visible components are 'fit to screen' when any view representation is automatically created or updated.")
        toolTip_MoreOptions.SetToolTip(CheckBoxFastUpdate, "Tick this box for fastest update operations - (the screen may flicker while update is occurring).")
        toolTip_MoreOptions.SetToolTip(CheckBoxRenumberBOM, "When ticked, the assembly BOM (Bill of Materials) will be automatically" & ControlChars.Lf & "renumbered sequentially (starting from 1) every time the 'Create/Update' button is clicked." & ControlChars.Lf & ControlChars.Lf _
                                                           & "Note - this helps to maintain links between view representations and drawing views/parts lists, as BOM rows (and hence view representations)" & ControlChars.Lf _
                                                           & "will not be renumbered as the assembly grows. However ticking this option will add a small time penalty.")
        toolTip_MoreOptions.SetToolTip(CheckBoxOneOccurrenceOnly, "When ticked, only one component occurrence will be made visible in each view rep." & ControlChars.Lf _
                                                           & "In cases where multiple different components are merged in the same BOM row, only the first instance will be added." & ControlChars.Lf & ControlChars.Lf _
                                                           & "Note - for Inventor 2015 and previous versions, making only a single component visible does not affect the" & ControlChars.Lf & "QTY shown in a parts list, when filtered using that view representation.")

        ' The property behind this box is IncludeFNInBOM, so the control and property names do not
        ' match.
        toolTip_MoreOptions.SetToolTip(CheckBoxBOMIncludeFN, "When ticked, the first filename found in each BOM row will be added to the name of the view representation.")
    End Sub
    ''' <summary>
    ''' The user has clicked on the Save button
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonSave_Click(sender As Object, e As EventArgs) Handles ButtonSave.Click
        ' Each assignment here must pair with the same control as in Load, or a setting will drift
        ' each time the dialog opens.
        Includevirtual = CheckBoxIncludeVirtual.Checked
        LockAfter = CheckBoxLockAfter.Checked
        FitToScreen = CheckBoxFitToScreen.Checked
        ZoomWithTransition = CheckBoxZoomWithTransition.Checked
        ' Value is a Decimal, and the default DecimalPlaces of 0 keeps it whole. For example, 35D
        ' becomes "35" and then 35.
        NotifyIfQuantityExceeds = CInt(CStr(NumericUpDownNotifyQTY.Value))
        FitToScreenOnCreate = CheckBoxFitToScreenOnCreate.Checked
        FastUpdate = CheckBoxFastUpdate.Checked
        RenumberBOM = CheckBoxRenumberBOM.Checked
        OneOccurrenceOnly = CheckBoxOneOccurrenceOnly.Checked
        IncludeFNInBOM = CheckBoxBOMIncludeFN.Checked
        ' ButtonSave has DialogResult OK, so ShowDialog returns OK, and Enter triggers this
        ' handler through AcceptButton. A form shown with ShowDialog is hidden, not disposed, on
        ' Close, so the caller can still read the properties.
        Close()
    End Sub

    ''' <summary>
    ''' The user has clicked on the Cancel button
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        ' Esc also arrives here through CancelButton. The properties are left untouched, so the
        ' previous settings survive and ShowDialog returns Cancel.
        Close()
    End Sub


End Class
