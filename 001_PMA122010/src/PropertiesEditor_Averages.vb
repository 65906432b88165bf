' Edits a sensor state's Averages through a modal frmSetAverages dialog opened from the main
' property grid, for real (CSensorState) or simulated (CSimSensorState) states. Measurements are
' paused while the dialog is open, and the value is stored only on OK. Any other selected object
' gets the incoming value back.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms.Design
Imports System.Security.Policy

Public Class PropertiesEditor_Averages
    Inherits UITypeEditor

    Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        Return UITypeEditorEditStyle.Modal
    End Function
    Public Overloads Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As [Object]) As [Object]
        Dim edSvc As IWindowsFormsEditorService = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
        Dim b As Boolean

        If TypeOf frmMain.pg.SelectedObject Is CSensorState Then
            Dim ss As CSensorState = CType(frmMain.pg.SelectedObject, CSensorState)
            Dim frm As frmSetAverages = New frmSetAverages
            frm.Averages = ss.Averages
            ' Whether PauseMeasurements returned True decides whether measurements are resumed
            ' once the dialog closes.
            b = ss.Parent.PauseMeasurements()
            If frm.ShowDialog() = DialogResult.OK Then
                ss.Averages = frm.Averages
            End If
            frm.Dispose()
            ss.Parent.UpdateGUIPropertyValues()
            If b Then ss.Parent.ResumeMeasurements()
            ' Returning ss.Averages gives the grid the stored value, which is unchanged when the
            ' dialog was cancelled.
            Return ss.Averages
        ElseIf TypeOf frmMain.pg.SelectedObject Is CSimSensorState Then
            Dim ss As CSimSensorState = CType(frmMain.pg.SelectedObject, CSimSensorState)
            ss.Parent.PauseMeasurements()
            Dim frm As frmSetAverages = New frmSetAverages
            frm.Averages = ss.Averages
            If frm.ShowDialog() = DialogResult.OK Then
                ss.Averages = frm.Averages
            End If
            frm.Dispose()
            If b Then ss.Parent.ResumeMeasurements()
            ' In the simulated branch, measurements are resumed unconditionally after the dialog.
            ss.Parent.ResumeMeasurements()
            Return ss.Averages
        End If
        Return value
    End Function
End Class
