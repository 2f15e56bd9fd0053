' Adds one design-time verb to RealLabel's designer, which reports in a message box whether the
' label's GotLicense property is true.
Imports System.Windows.Forms
Imports System.Windows.Forms.Design
Imports System.ComponentModel.Design

Friend Class MenuCustomizer
    Inherits ControlDesigner
    ''' <summary>
    ''' Cached verb list, built on the first read of Verbs.
    ''' </summary>
    Dim m_Verbs As DesignerVerbCollection

    ''' <summary>
    ''' Tells whether the RealLabel being designed is registered, as its GotLicense property says.
    ''' </summary>
    Private Sub OnFirstItemSelected(ByVal sender As Object, ByVal args As EventArgs)
        ' Component is the control being designed; the cast requires this designer to be attached
        ' to a RealLabel.
        If DirectCast(Component, RealLabel).GotLicense Then
            MsgBox("This component is registered.", MsgBoxStyle.OkOnly, "Solo Components")
        Else
            MsgBox("This component is not registered.", MsgBoxStyle.OkOnly, "Solo Components")
        End If
    End Sub

    Public Overrides ReadOnly Property Verbs() As DesignerVerbCollection
        Get
            ' Built once, so later reads return the same collection instead of adding the verb
            ' again.
            If m_Verbs Is Nothing Then
                m_Verbs = New DesignerVerbCollection()
                m_Verbs.Add(New DesignerVerb("Component Registration", New EventHandler(AddressOf Me.OnFirstItemSelected)))
            End If

            Return m_Verbs
        End Get
    End Property

End Class
