Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Reflection
Imports System.Windows.Forms.Design

''' <summary>
''' Plays the property grid's part for one RealLabel property: the context PropertyEditor is given,
''' and a drop-down service that shows the editor on a form, lets the test act on it as a user
''' would, and returns when that is done, as the grid does when the drop-down closes.
''' </summary>
Friend Class EditorHost
    Implements ITypeDescriptorContext, IWindowsFormsEditorService

    Private ReadOnly label As RealLabel
    Private ReadOnly prop As PropertyDescriptor
    Private ReadOnly userActs As Action(Of Control)
    Public Closed As Boolean

    Sub New(ByVal label As RealLabel, ByVal propertyName As String, ByVal userActs As Action(Of Control))
        Me.label = label
        Me.prop = TypeDescriptor.GetProperties(label)(propertyName)
        Me.userActs = userActs
    End Sub

    ''' <summary>
    ''' Opens the property's editor as the grid does and sets the value it returns.
    ''' </summary>
    Function Edit() As Object
        Dim editor = DirectCast(prop.GetEditor(GetType(UITypeEditor)), UITypeEditor)
        Assert.Equal(UITypeEditorEditStyle.DropDown, editor.GetEditStyle(Me))
        Dim value = editor.EditValue(Me, Me, prop.GetValue(label))
        prop.SetValue(label, value)
        Return value
    End Function

    Sub DropDownControl(ByVal control As Control) Implements IWindowsFormsEditorService.DropDownControl
        Using form As New Form
            form.Controls.Add(control)
            form.Show()
            Application.DoEvents()
            userActs(control)
            form.Controls.Remove(control)
        End Using
    End Sub

    Sub CloseDropDown() Implements IWindowsFormsEditorService.CloseDropDown
        Closed = True
    End Sub

    Function ShowDialog(ByVal dialog As Form) As DialogResult Implements IWindowsFormsEditorService.ShowDialog
        Return dialog.ShowDialog()
    End Function

    ReadOnly Property Container As IContainer Implements ITypeDescriptorContext.Container
        Get
            Return Nothing
        End Get
    End Property

    ReadOnly Property Instance As Object Implements ITypeDescriptorContext.Instance
        Get
            Return label
        End Get
    End Property

    ReadOnly Property PropertyDescriptor As PropertyDescriptor Implements ITypeDescriptorContext.PropertyDescriptor
        Get
            Return prop
        End Get
    End Property

    Function OnComponentChanging() As Boolean Implements ITypeDescriptorContext.OnComponentChanging
        Return True
    End Function

    Sub OnComponentChanged() Implements ITypeDescriptorContext.OnComponentChanged
    End Sub

    Function GetService(ByVal serviceType As Type) As Object Implements IServiceProvider.GetService
        If serviceType Is GetType(IWindowsFormsEditorService) Then Return Me
        Return Nothing
    End Function

    ''' <summary>
    ''' Raises a control's event as the user's mouse or click would, through its protected On method.
    ''' </summary>
    Shared Sub Raise(ByVal control As Control, ByVal onMethod As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(onMethod, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {e})
    End Sub

    Shared Sub Mouse(ByVal control As Control, ByVal onMethod As String, ByVal x As Integer, ByVal y As Integer)
        Raise(control, onMethod, New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
    End Sub

    ''' <summary>
    ''' Runs userAct, closes the message box it opens as the user would and returns the box's caption
    ''' and message.
    ''' </summary>
    Shared Function AnswerMessageBox(ByVal userAct As Action) As String
        Dim seen As String = Nothing
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    For Each box As Form In Application.OpenForms
                        Dim message = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                        If message IsNot Nothing Then
                            seen = box.Text & ": " & CStr(message.GetValue(box))
                            box.Close()
                            Exit For
                        End If
                    Next
                End Sub
            timer.Start()
            userAct()
        End Using
        Return seen
    End Function
End Class
