' Edits several RealLabel properties through drop-downs in the property grid. EditValue picks a
' custom control by the edited property's name, seeds it from the label and shows it through the
' grid's editor service. It then copies the results back onto the label and returns the new value
' for the grid to assign. GetEditStyle declares the drop-down style, which makes the grid offer
' the arrow button that leads to EditValue.
Imports System
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design

Friend Class PropertyEditor
    Inherits UITypeEditor

    ''' <summary>
    ''' Fetched again from the provider on every EditValue call.
    ''' </summary>
    Private service As IWindowsFormsEditorService

    Public Overrides Function EditValue( _
     ByVal context As ITypeDescriptorContext, _
     ByVal provider As IServiceProvider, _
     ByVal value As Object) As Object
        ' Without a context, an instance or a provider there is nothing to edit, so the incoming
        ' value comes back unchanged through the final Return.
        If (Not (context Is Nothing) AndAlso _
            Not (context.Instance Is Nothing) AndAlso _
            Not (provider Is Nothing)) Then
            ' Access the property browser's UI display service,  
            ' IWindowsFormsEditorService.
            service = DirectCast(provider.GetService( _
             GetType(IWindowsFormsEditorService)), _
             IWindowsFormsEditorService)

            If (service Is Nothing) Then
                Return value
            End If

            ' The cast requires this editor to be attached only to RealLabel properties.
            Dim rb As RealLabel = DirectCast(context.Instance, RealLabel)
            ' The name is lower-cased so the match ignores case; any name not listed falls
            ' through, and the value is returned unchanged.
            Select Case context.PropertyDescriptor.Name.ToLower()
                Case "backgroundgradient"
                    ' to set gradients, use this code.
                    Dim editor As New ColorBlender(service)

                    editor.VLabel = rb
                    editor.BlendPosition = rb.GradPos
                    editor.Blend = rb.GradColors

                    ' Display the UI.
                    service.DropDownControl(editor)

                    ' DropDownControl returns only after the drop-down closes, so the editor now
                    ' holds the user's choice. The positions and colours are written straight onto
                    ' the label as well as returned.
                    rb.GradPos = editor.BlendPosition
                    rb.GradColors = editor.Blend

                    value = editor.Blend
                    editor.Dispose()
                    editor = Nothing
                    Return value

                Case "backgroundgradientangle"
                    Dim editor As New AngleDial(service)
                    ' The dial starts from the current gradient angle and reports the chosen angle
                    ' in rtnAngle.
                    editor.origAngle = rb.GradAngle

                    ' Display the UI.
                    service.DropDownControl(editor)
                    rb.GradAngle = editor.rtnAngle

                    value = editor.rtnAngle
                    editor.Dispose()
                    editor = Nothing
                    Return value

                Case "textcolor"
                    Dim editor As New ColorBlender(service)
                    editor.VLabel = rb
                    editor.BlendPosition = rb.TextGradPos
                    editor.Blend = rb.TextGradColors

                    ' Display the UI.
                    service.DropDownControl(editor)
                    rb.TextGradPos = editor.BlendPosition
                    rb.TextGradColors = editor.Blend

                    value = editor.Blend
                    editor.Dispose()
                    editor = Nothing
                    Return value

                Case "textgradientangle"
                    Dim editor As New AngleDial(service)
                    editor.origAngle = rb.TextGradAngle

                    ' Display the UI.
                    service.DropDownControl(editor)
                    rb.TextGradAngle = editor.rtnAngle

                    value = editor.rtnAngle
                    editor.Dispose()
                    editor = Nothing
                    Return value

                Case "textangle"
                    Dim editor As New AngleDial(service)
                    ' Same dial flow as the gradient angles, applied to SetTextAngle.
                    editor.origAngle = rb.SetTextAngle

                    ' Display the UI.
                    service.DropDownControl(editor)
                    rb.SetTextAngle = editor.rtnAngle

                    value = editor.rtnAngle
                    editor.Dispose()
                    editor = Nothing
                    Return value

                Case "cornercurvetype"
                    Dim editor As New CornerEditor(service)
                    ' Unlike the other cases, nothing is written to the label here; the flags go
                    ' back only as the return value, which the grid assigns to the property.
                    editor.curveType = rb.CornerCurveType
                    service.DropDownControl(editor)
                    value = editor.curveType
                    editor.Dispose()
                    editor = Nothing
                    Return value

                Case "glasscolor"
                    ' to set gradients, use this code.
                    Dim editor As New ColorBlender(service)
                    editor.VLabel = rb
                    editor.BlendPosition = rb.GlassGradPos
                    editor.Blend = rb.GlassGradColors

                    ' Display the UI.
                    service.DropDownControl(editor)
                    rb.GlassGradPos = editor.BlendPosition
                    rb.GlassGradColors = editor.Blend

                    ' This case has no Return of its own and leaves through the final Return
                    ' value.
                    value = editor.Blend
                    editor.Dispose()
                    editor = Nothing

            End Select

        End If

        Return value
    End Function

    Public Overrides Function GetEditStyle( _
     ByVal context As ITypeDescriptorContext) _
     As UITypeEditorEditStyle
        ' DropDown tells the grid to host the editor control in a drop-down under the property
        ' row.
        Return UITypeEditorEditStyle.DropDown
    End Function 'GetEditStyle

End Class
