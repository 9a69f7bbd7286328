''' <summary>
''' Binds Windows Forms controls both ways to named properties of one BaseFormValues object. Callers
''' register control and property pairs with AddBinding, call WireHanders once to attach change
''' handlers, and call ReadFormDataFromValues to push the object's values into the controls. Each
''' handler writes its control's value through Core.SetPropertyValue and, when ReReadValuesAfterEdit
''' is set, reloads every control from the object. While a reload runs, m_isLoading is True so
''' handlers ignore the change events that the reload itself raises instead of writing values back.
''' </summary>
Public Class FormBinder

    ''' <summary>
    ''' The single data object that every binding reads and writes; the constructor rejects Nothing,
    ''' so it is never null.
    ''' </summary>
    Private m_formValues As BaseFormValues
    ''' <summary>
    ''' Dictionary.Add throws on a duplicate key, so a control can be bound to only one property.
    ''' </summary>
    Private ReadOnly m_controlTopropNameDictionary As New Dictionary(Of Control, String)()
    ''' <summary>
    ''' Holds only radio buttons; the stored value is what the bound property receives when that
    ''' button becomes checked.
    ''' </summary>
    Private ReadOnly m_radioButtonValuesDictionary As New Dictionary(Of RadioButton, Object)()
    ''' <summary>
    ''' True only inside ReadFormDataFromValues; every handler returns at once while it is set.
    ''' </summary>
    Private m_isLoading As Boolean = False
    Private m_ReReadValuesAfterEdit As Boolean = False

    Public Sub New(formValues As BaseFormValues)
        If formValues Is Nothing Then Throw New ArgumentNullException(NameOf(formValues))
        m_formValues = formValues
    End Sub

    ''' <summary>
    ''' Controls other than TextBox, ComboBox, CheckBox or RadioButton are stored but never wired or
    ''' filled. A radio button added without a value writes True when checked.
    ''' </summary>
    Public Sub AddBinding(propName As String, ctrl As Control, Optional radioButtonValue As Object = True)
        m_controlTopropNameDictionary.Add(ctrl, propName)
        If TypeOf ctrl Is RadioButton Then
            m_radioButtonValuesDictionary.Add(CType(ctrl, RadioButton), radioButtonValue)
        End If
    End Sub

    ''' <summary>
    ''' When True, each successful edit reloads all controls, so any other properties the object
    ''' changed during the set are shown.
    ''' </summary>
    Public Property ReReadValuesAfterEdit As Boolean
        Get
            Return m_ReReadValuesAfterEdit
        End Get
        Set
            m_ReReadValuesAfterEdit = value
        End Set
    End Property
    ''' <summary>
    ''' Add event handlers for the controls/propery combinations
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub WireHanders()

        ' Each call adds a fresh handler to every bound control, so calling it twice makes each
        ' edit write twice.
        For Each valueEntry In m_controlTopropNameDictionary
            WireHandler(valueEntry.Key, m_formValues, valueEntry.Value)
        Next

    End Sub


    Private Sub WireHandler(ctrl As Control, dataObj As BaseFormValues, propName As String)

        If TypeOf ctrl Is TextBox Then
            ' Validated fires when focus leaves and validation passes, so the property changes
            ' once per edit rather than per keystroke.
            AddHandler CType(ctrl, TextBox).Validated, Sub(sender, e)
                                                           Try
                                                               If m_isLoading Then Return
                                                               ' The raw Text string is passed, leaving any
                                                               ' conversion to the property's type to
                                                               ' Core.SetPropertyValue.
                                                               Core.SetPropertyValue(dataObj, propName, CType(ctrl, TextBox).Text)
                                                               If Me.ReReadValuesAfterEdit Then
                                                                   ReadFormDataFromValues()
                                                               End If
                                                           Catch ex As Exception
                                                               ' Failures in setting or reloading are reported here
                                                               ' and not rethrown into the event loop.
                                                               Utilities.ErrorsFromGUI(True, ex)
                                                           End Try
                                                       End Sub
        ElseIf TypeOf ctrl Is ComboBox Then
            AddHandler CType(ctrl, ComboBox).SelectedIndexChanged, Sub(sender, e)
                                                                       Try
                                                                           If m_isLoading Then Return
                                                                           ' SelectedItem is Nothing when the selection is
                                                                           ' cleared, and that Nothing is written to the
                                                                           ' property.
                                                                           Core.SetPropertyValue(dataObj, propName, CType(ctrl, ComboBox).SelectedItem)
                                                                           If Me.ReReadValuesAfterEdit Then
                                                                               ReadFormDataFromValues()
                                                                           End If
                                                                       Catch ex As Exception
                                                                           Utilities.ErrorsFromGUI(True, ex)
                                                                       End Try
                                                                   End Sub
        ElseIf TypeOf ctrl Is CheckBox Then
            AddHandler CType(ctrl, CheckBox).CheckedChanged, Sub(sender, e)
                                                                 Try
                                                                     If m_isLoading Then Return
                                                                     Core.SetPropertyValue(dataObj, propName, CType(ctrl, CheckBox).Checked)
                                                                     If Me.ReReadValuesAfterEdit Then
                                                                         ReadFormDataFromValues()
                                                                     End If
                                                                 Catch ex As Exception
                                                                     Utilities.ErrorsFromGUI(True, ex)
                                                                 End Try
                                                             End Sub
        ElseIf TypeOf ctrl Is RadioButton Then
            AddHandler CType(ctrl, RadioButton).CheckedChanged, Sub(sender, e)
                                                                    Try
                                                                        If m_isLoading Then Return
                                                                        Dim rb As RadioButton = CType(ctrl, RadioButton)
                                                                        ' CheckedChanged fires for the button losing its
                                                                        ' check and the one gaining it. Example: A bound as
                                                                        ' "Buy" and B as "Sell" on one property; clicking B
                                                                        ' raises A (unchecked, skipped) then B, which writes
                                                                        ' "Sell" once.
                                                                        If rb.Checked Then
                                                                            Dim radioButtonValue = m_radioButtonValuesDictionary(rb)
                                                                            Core.SetPropertyValue(dataObj, propName, radioButtonValue)
                                                                            If Me.ReReadValuesAfterEdit Then
                                                                                ReadFormDataFromValues()
                                                                            End If
                                                                        End If
                                                                    Catch ex As Exception
                                                                        Utilities.ErrorsFromGUI(True, ex)
                                                                    End Try
                                                                End Sub
        End If
    End Sub

    ''' <summary>
    ''' Read the values from the form data object and populate the form controls
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ReadFormDataFromValues()

        ' First throws InvalidOperationException when no bindings exist. FindForm returns Nothing
        ' for a control not yet on a form, hence the ?. calls below.
        Dim tfValuesEntry = m_controlTopropNameDictionary.First()
        Dim f As Form = tfValuesEntry.Key.FindForm()
        ' Set before any control is touched so the handlers triggered by these assignments do
        ' nothing.
        m_isLoading = True
        f?.SuspendLayout()
        Try

        For Each valueEntry In m_controlTopropNameDictionary
            Dim ctrl As Control = valueEntry.Key
            Dim propName As String = valueEntry.Value

            If TypeOf ctrl Is TextBox Then
                CType(ctrl, TextBox).Text = CType(Core.GetPropertyValue(m_formValues, propName), String)
            ElseIf TypeOf ctrl Is ComboBox Then
                CType(ctrl, ComboBox).SelectedItem = CType(Core.GetPropertyValue(m_formValues, propName), String)
            ElseIf TypeOf ctrl Is CheckBox Then
                ' A Nothing property value converts to False here.
                CType(ctrl, CheckBox).Checked = CType(Core.GetPropertyValue(m_formValues, propName), Boolean)
            ElseIf TypeOf ctrl Is RadioButton Then
                ' Equals compares boxed values, so types must match: a stored Integer 1 does not
                ' equal a Long 1. If no button matches, the current check is left as is; only a
                ' match is set, and unchecking its siblings is left to the radio group.
                If m_radioButtonValuesDictionary(CType(ctrl, RadioButton)).Equals(Core.GetPropertyValue(m_formValues, propName)) Then
                    CType(ctrl, RadioButton).Checked = True
                End If
            End If
        Next

        Finally
        ' Runs even if a conversion throws, so the handlers are never left silenced and layout is
        ' resumed.
        f?.ResumeLayout()
        m_isLoading = False
        End Try
    End Sub

End Class
