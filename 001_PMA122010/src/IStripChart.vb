Imports System.Drawing

''' <summary>
''' IStripChart represents the interface to active (running and displaying data) real-time measurement objects.
''' </summary>
Public Interface IStripChart
    ''' <summary>
    ''' Returns the control that implements the Strip Chart object.  The object of this control will be
    ''' sited within the ctlStripChartPane control.
    ''' </summary>
    ''' <remarks>Note: It is the responsibility of the strip chart object to enable and disable the background 
    ''' of the control.  This must be done to allow the outline boundary box to become visible in selecting 
    ''' strip chart objects for the Visual Designer.  As a default, the background is disabled so that no 
    ''' boundary is displayed within the splitter pane.
    '''
    ''' Note: It is the responsibility of the strip chart object to remove any title bar graphics on this window
    ''' that may indicate minimize, maximize, restore down, or close.
    ''' </remarks>
    ReadOnly Property Ctl() As Control

    ''' <summary>
    ''' The MDI form that hosts this chart. The remarks on MaximizeViewOfMeasData give this
    ''' parent the job of applying the pane style and size, so that property depends on this one
    ''' being set.
    ''' </summary>
    Property MDIParent() As Form

    ''' <summary>
    ''' This property is used to display the chart object's Title.  This Title is seen in the Visual Designer
    ''' status bar to telegraph the data the object is procuring and displaying.  It is the responsibility of 
    ''' the strip chart object control to set the title after setting up the source for data aquisition.  During
    ''' this process, the control will determine the proper title and will set its content.  The visiual designer
    ''' will connect to the INotifyPropertyChanged event interface and will refresh the Title when needed.  The
    ''' object is not required to implement this event interface but the object may be able to provide necessary
    ''' data information by setting the title for the user.  If the object does not implement the event interface
    ''' and the title changes, the data tile for the object will not change until a user instruction is given to
    ''' change and refresh.
    ''' </summary>
    Property Title() As String

    ''' <summary>
    ''' This property is found to be valuable to implement because the system will inform the user
    ''' of the units for the data when set.
    ''' </summary>
    ''' <returns>PowerUnits value</returns>
    Property MeasurementUnits() As PowerUnits

    ''' <summary>
    ''' This property is used to ask the strip chart to provide us with the latest measurement
    ''' value that it has.  We will use this value to determine the maximum display range value
    ''' in the dropdown fields.
    ''' </summary>
    Property MeasurementValue() As Double

    ''' <summary>
    ''' This boolean value allows the chart object to hide menus that will be provided in the
    ''' StripChartWindow object.  If true, the strip chart window will display the menu items
    ''' for increasing and decreasing the plotting period.
    ''' </summary>
    ReadOnly Property UsesUpdateRateMenus() As Boolean

    ''' <summary>
    ''' This boolean value allows the StripChartWindow to determine whether or not 
    ''' to display the Select button.  
    ''' </summary>
    ReadOnly Property UsesSelectButton() As Boolean

    ''' <summary>
    ''' This boolean value allows the StripChartWindow to determine whether or not 
    ''' to display the Float button.  
    ''' </summary>
    ReadOnly Property UsesFloatButton() As Boolean

    ''' <summary>
    ''' If this is true, change the Style value of the Pane that contains us to
    ''' dcoFixed so that it expands to 100% of the page dimensions of the container.
    ''' 
    ''' If it is false, we set the Style of the Pane back to dcoVariable and
    ''' set the Size of the pane back to its minimum.
    ''' </summary>
    ''' <remarks>
    ''' The MDIParent will be required to set the correct value when this property
    ''' variable assignment is made.
    ''' </remarks>
    Property MaximizeViewOfMeasData() As Boolean

End Interface
