' Edits a sensor state's Frequency through a modal frmSetFrequency dialog opened from the main
' property grid, for real (CSensorState) or simulated (CSimSensorState) states. Measurements are
' paused while the dialog is open, and the new value is stored only on OK. Other selected objects
' get the incoming value back.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms.Design
Imports System.Security.Policy
Imports System.Xml.Serialization


Public Class PropertiesEditor_Frequency
    Inherits UITypeEditor

    Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        Return UITypeEditorEditStyle.Modal
    End Function
    Public Overloads Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As [Object]) As [Object]
        Dim edSvc As IWindowsFormsEditorService = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)

        If TypeOf frmMain.pg.SelectedObject Is CSensorState Then
            Dim ss As CSensorState = CType(frmMain.pg.SelectedObject, CSensorState)
            Dim frm As frmSetFrequency = New frmSetFrequency
            frm.Frequency = ss.Frequency
            ' The real-sensor branch refreshes the GUI property values first, then resumes only if
            ' PauseMeasurements returned True.
            Dim b As Boolean = ss.Parent.PauseMeasurements()
            If frm.ShowDialog() = DialogResult.OK Then
                ss.Frequency = frm.Frequency
            End If
            frm.Dispose()
            ss.Parent.UpdateGUIPropertyValues()
            If b Then ss.Parent.ResumeMeasurements()
            ' Returning ss.Frequency gives the grid the stored value, which is unchanged after
            ' Cancel.
            Return ss.Frequency
        ElseIf TypeOf frmMain.pg.SelectedObject Is CSimSensorState Then
            Dim ss As CSimSensorState = CType(frmMain.pg.SelectedObject, CSimSensorState)
            ss.Parent.PauseMeasurements()
            Dim frm As frmSetFrequency = New frmSetFrequency
            frm.Frequency = ss.Frequency
            If frm.ShowDialog() = DialogResult.OK Then
                ss.Frequency = frm.Frequency
            End If
            frm.Dispose()
            ' The simulated branch resumes measurements without checking what PauseMeasurements
            ' returned.
            ss.Parent.ResumeMeasurements()
            Return ss.Frequency
        End If
        Return value
    End Function
End Class
