' Saves and restores the values of WinForms controls per user, so that a form reopens with the
' inputs it had when it was last closed. Each Set method reads a stored value into a ComboBox,
' ListBox, TextBox, RichTextBox, NumericUpDown or CheckBox, and the matching GetAndSave method
' writes the value back. When strRegLocation is empty the value goes to the clsSetting store,
' under a path built from the form name plus optional sub-form and document names. Otherwise it
' goes directly under HKEY_CURRENT_USER at strRegLocation. The rest of the file saves and restores
' form size and position, walks control trees to set or save checkboxes, runs a Word spell check
' with a helper thread that shares the keepCheckerAlive flag, and collects checked tree nodes.
Imports Teigha.Colors
Imports Teigha.DatabaseServices
Imports Teigha.Runtime
Imports Teigha.Geometry
Imports Teigha.Core
Imports Teigha.BoundaryRepresentation
Imports Teigha.GraphicsInterface
Imports Teigha.LayerManager
Imports Teigha.PlottingServices
Imports BrxDb = Bricscad.ApplicationServices
Imports BrxGi = Bricscad.GraphicsInterface
Imports BrxEd = Bricscad.EditorInput
Imports BrxGeom = Bricscad.Geometry
Imports BrxWnd = Bricscad.Windows
Imports BrxApp = Bricscad.ApplicationServices.Application
Imports BrxGr = Teigha.GraphicsSystem
Imports BrxRx = Teigha.Runtime

''' <summary>
''' All members are Shared, so there is no instance state. The shared state in use is
''' keepCheckerAlive and clsError.intDebugPosition, a progress marker that many methods update step
''' by step and pass to the error handler. A Set method and its GetAndSave partner only meet the
''' same stored value when both build the same form path and cleaned control name.
''' </summary>
Public NotInheritable Class clsForms

    ''' <summary>
    ''' Gets current process window handle.
    ''' </summary>
    ''' <returns>Windowhandle of current process.</returns>
    Public Shared Function DrameVioSupport_FormGetCurrentProcessWindowHandle() As WindowHandle
        ' MainWindowHandle is IntPtr.Zero when the process has no main window, and in that case
        ' the returned WindowHandle wraps zero.
        Dim p As Process = System.Diagnostics.Process.GetCurrentProcess()
        Dim ptr As IntPtr = p.MainWindowHandle
        Dim win As New WindowHandle(ptr)
        Return win
    End Function

    ''' <summary>
    ''' Sets value of ComboBox. If strFormName is not given to the function then it will try to get its name automatic. 
    ''' If strDefault is not set and there is not value in UserSettings then strDefault will be the first item of List.
    ''' </summary>
    ''' <param name="strRegLocation">Location in registry.</param>
    ''' <param name="objComboBox">ComboBox object.</param>
    ''' <param name="objList">List with items for ComboBox.</param>
    ''' <param name="strDefault">Default value of ComboBox.</param>
    ''' <param name="bolReset">If set to true then Usersettings value will be reset to default value.</param>
    ''' <param name="strSubFormName"></param>
    ''' <param name="strDocumentName"></param>
    Public Shared Sub DrameVioSupport_FormComboBoxSet(ByVal strRegLocation As String,
                                                     ByRef objComboBox As ComboBox,
                                                     Optional ByVal objList As IEnumerable(Of Object) = Nothing,
                                                     Optional ByVal strDefault As String = "",
                                                     Optional ByVal bolReset As Boolean = False,
                                                     Optional ByVal strSubFormName As String = "",
                                                     Optional ByVal strDocumentName As String = "")
        ' No exception reaches the caller. A missing control shows a message box, and any failure
        ' goes to clsError together with the last intDebugPosition, which the numbered steps below
        ' keep moving so the report shows how far the method got.
        Try
            If objComboBox Is Nothing Then
                clsMessaging.DrameVioSupport_MsgBox("Unable to set form setting, ComboBox is nothing...")
            Else
                clsError.intDebugPosition = 1
                Dim strControlName As String = objComboBox.Name
                clsError.intDebugPosition = 2
                ' The cleaned name is the value name under which the setting is stored.
                ' DrameVioSupport_FormComboBoxGetAndSave cleans it the same way, so the two
                ' methods read and write the same entry.
                strControlName = clsString.DrameVioSupport_RemoveFormCharacters(strControlName)
                clsError.intDebugPosition = 3
                ' A control that is not yet on a form gets Nothing from FindForm, so reading Name
                ' throws here and control passes to the Catch block.
                Dim strFormName As String = objComboBox.FindForm().Name
                clsError.intDebugPosition = 4
                ' The key path grows by backslash-separated parts. For example, form "frmMain",
                ' sub-form "Beams" and document "Plan1" give "frmMain\Beams\Plan1". The same names
                ' must be passed when saving, or the value lands under a different path.
                If Not strSubFormName = "" Then
                    clsError.intDebugPosition = 5
                    strFormName = strFormName & "\" & strSubFormName
                    clsError.intDebugPosition = 6
                End If
                clsError.intDebugPosition = 7
                If Not strDocumentName = "" Then
                    strFormName = strFormName & "\" & strDocumentName
                End If
                clsError.intDebugPosition = 8
                Dim strSelectedItem As String = ""
                Dim strSignal As String = ""

                ' With no registry location, the settings store is used. strDefault is passed only
                ' when it is non-empty, so otherwise the store's own default applies. The registry
                ' branch reads without any default.
                If Not clsOperators.DrameVioSupport_NotNothingNotEmpty(strRegLocation) Then
                    clsError.intDebugPosition = 9
                    If strDefault = "" Then
                        strSignal = clsSetting.DrameVioSupport_GetRegNoVersion(strFormName, strControlName)
                    Else
                        strSignal = clsSetting.DrameVioSupport_GetRegNoVersion(strFormName, strControlName, strDefault)
                    End If
                Else
                    clsError.intDebugPosition = 10
                    strSignal = clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser,
                                                                                    strRegLocation, strControlName)
                End If
                clsError.intDebugPosition = 11
                ' When objList is Nothing, the existing items stay and the text is set to the
                ' stored value.
                If Not objList Is Nothing Then
                    objComboBox.Items.Clear()

                    Dim intNumber As Integer = 0
                    clsError.intDebugPosition = 12
                    ' The first item is the fallback selection, and any item whose text equals the
                    ' stored value replaces it. For example, with items "S235" and "S355", a
                    ' stored "S355" selects S355 and a stored "X" leaves S235. String.Equals here
                    ' is ordinal and case-sensitive.
                    For Each objItem As Object In objList
                        If intNumber = 0 Then
                            strSelectedItem = objItem.ToString()
                        End If
                        clsError.intDebugPosition = 13
                        If objItem.ToString().Equals(strSignal) Then
                            clsError.intDebugPosition = 14
                            strSelectedItem = objItem.ToString()
                            clsError.intDebugPosition = 15
                        End If
                        clsError.intDebugPosition = 16
                        '-----------------------------------
                        intNumber = intNumber + 1
                        '-----------------------------------

                        objComboBox.Items.Add(objItem)

                    Next
                Else
                    ' Without a list the stored text is shown as it is, even when none of the
                    ' combo's existing items matches it.
                    strSelectedItem = strSignal
                End If
                clsError.intDebugPosition = 17
                ' An empty list leaves strSelectedItem as "", so the combo text is cleared.
                objComboBox.Text = strSelectedItem
            End If
        Catch ex As Exception
            ' The control name is added to the error report only when the control exists, so this
            ' handler does not itself throw on a Nothing combo.
            If objComboBox Is Nothing Then
                clsError.DrameVioSupport_Exception(ex, "", clsError.intDebugPosition)
            Else
                clsError.DrameVioSupport_Exception(ex, objComboBox.Name, clsError.intDebugPosition)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Sets value of ComboBox with default and History
    ''' </summary>
    ''' <param name="intHistoryNumber">History number to be displayed</param>
    ''' <param name="strRegLocation"></param>
    ''' <param name="objComboBox"></param>
    ''' <param name="strSubFormName"></param>
    ''' <param name="strDefault">Default value to be displayed</param>
    ''' <param name="strDocumentName"></param>
    Public Shared Sub DrameVioSupport_FormComboBoxSetHistory(ByVal intHistoryNumber As Integer,
                                                     ByVal strRegLocation As String,
                                                     ByRef objComboBox As ComboBox,
                                                     Optional ByVal strSubFormName As String = "",
                                                     Optional ByVal strDefault As String = "",
                                                     Optional ByVal strDocumentName As String = "")

        Try
            If objComboBox Is Nothing Then
                clsMessaging.DrameVioSupport_MsgBox("Unable to set form setting, ComboBox is nothing...")
            Else

                Dim strControlName As String = objComboBox.Name
                strControlName = clsString.DrameVioSupport_RemoveFormCharacters(strControlName)
                Dim strFormName As String = objComboBox.FindForm().Name
                If Not strSubFormName = "" Then
                    strFormName = strFormName & "\" & strSubFormName
                End If
                If Not strDocumentName = "" Then
                    strFormName = strFormName & "\" & strDocumentName
                End If
                Dim listHistory As New List(Of String)
                Dim strPreviousValues As String = Nothing
                ' Slots are numbered from 1 and keyed as the control name plus the number,
                ' matching the writes in DrameVioSupport_FormComboBoxGetAndSaveHistory. Only slot
                ' 1 falls back to strDefault.
                For i As Integer = 1 To intHistoryNumber
                    If Not clsOperators.DrameVioSupport_NotNothingNotEmpty(strRegLocation) Then
                        If i = 1 Then
                            strPreviousValues = clsSetting.DrameVioSupport_GetRegNoVersion(strFormName, strControlName & i,
                                                                                              strDefault)
                        Else
                            strPreviousValues = clsSetting.DrameVioSupport_GetRegNoVersion(strFormName, strControlName & i)
                        End If

                    Else
                        If i = 1 Then
                            strPreviousValues = clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser,
                                                                                                strRegLocation, strControlName & i, strDefault)
                        Else
                            strPreviousValues = clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser,
                                                                                                strRegLocation, strControlName & i)
                        End If
                    End If

                    ' Only Nothing results are dropped. An empty string read from a slot is kept
                    ' and becomes an entry.
                    If Not strPreviousValues Is Nothing Then
                        listHistory.Add(strPreviousValues)
                    End If
                Next

                ' The items are cleared even when no history exists, so an empty history leaves
                ' the combo with no items and its text unchanged.
                objComboBox.Items.Clear()
                Dim intCount As Integer = 0

                ' The first history value becomes the edit text and only the later values go into
                ' the drop-down. For example, slots "B","A","C" give the text "B" and the items A
                ' and C, so the current value is not listed twice.
                For Each strValue As String In listHistory
                    If intCount = 0 Then
                        objComboBox.Text = strValue
                    Else
                        objComboBox.Items.Add(strValue)
                    End If
                    intCount = intCount + 1
                Next
            End If
        Catch ex As Exception
            ' This handler is called without a control name or debug position, so the report does
            ' not show which step failed.
            clsError.DrameVioSupport_Exception(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Restores list items from numbered slots "name1", "name2" and so on. The slots come only from
    ''' the settings store, keyed by the bare form name with no sub-path. If slot 1 holds nothing,
    ''' the default strings are shown instead.
    ''' </summary>
    Public Shared Sub DrameVioSupport_FormListBoxSetHistory(ByRef objListBox As ListBox,
                                                           Optional ByVal ListOfStringDefault As List(Of String) = Nothing)

        Try
            If objListBox Is Nothing Then
                clsMessaging.DrameVioSupport_MsgBox("Unable to set form setting, ListBox is nothing...")
            Else
                ' The items are cleared before anything is read, so earlier items never mix with
                ' the restored ones, and a failure further down leaves the box empty.
                objListBox.Items.Clear()

                Dim strControlName As String = objListBox.Name
                strControlName = clsString.DrameVioSupport_RemoveFormCharacters(strControlName)
                Dim strFormName As String = objListBox.FindForm().Name
                Dim i As Integer = 1
                ' Slot 1 is read here only to choose between history and defaults. The loop reads
                ' it again and adds it.
                Dim strPreviousValues As String = clsSetting.DrameVioSupport_GetRegNoVersion(strFormName, strControlName & i)
                If clsOperators.DrameVioSupport_NotNothingNotEmpty(strPreviousValues) Then
                    ' The loop condition tests the value just read, so reading stops at the first
                    ' slot that comes back Nothing or empty. For example, slots "a","b" with
                    ' nothing in slot 3 add a and b, then stop.
                    Do While clsOperators.DrameVioSupport_NotNothingNotEmpty(strPreviousValues)

                        strPreviousValues = clsSetting.DrameVioSupport_GetRegNoVersion(strFormName, strControlName & i)
                        If Not strPreviousValues Is Nothing Then
                            objListBox.Items.Add(strPreviousValues)
                        End If
                        i = i + 1
                    Loop
                Else
                    ' The defaults are used only when slot 1 is empty. A Nothing default list
                    ' leaves the box empty.
                    If Not ListOfStringDefault Is Nothing Then
                        For Each strValueDefault As String In ListOfStringDefault
                            objListBox.Items.Add(strValueDefault)
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the text now held by the box. It returns Nothing when the control is missing or an
    ''' exception occurs.
    ''' </summary>
    Public Shared Function DrameVioSupport_FormTextBoxSet(ByVal strRegLocation As String, ByRef objTextBox As TextBox,
                                              Optional ByVal strDefault As String = "",
                                              Optional ByVal strFormName As String = "",
                                              Optional ByVal strCheckBoxSuffix As String = "") As String

        Try
            If objTextBox Is Nothing Then
                clsMessaging.DrameVioSupport_MsgBox("Unable to set form setting, TextBox is nothing...")
            Else
                Dim strControlName As String = objTextBox.Name
                ' The suffix is added before cleaning, so one text box can keep several
                ' independent values. For example, "txtLength" with suffix "_A" and with suffix
                ' "_B" are stored as separate entries. DrameVioSupport_FormTextBoxGetAndSave must
                ' receive the same suffix.
                strControlName = clsString.DrameVioSupport_RemoveFormCharacters(strControlName & strCheckBoxSuffix)
                ' Here strFormName is a sub-path placed after the real form name and a backslash.
                ' For example, "Section" gives "frmMain\Section".
                If strFormName = "" Then
                    strFormName = objTextBox.FindForm().Name
                Else
                    strFormName = objTextBox.FindForm().Name & "\" & strFormName
                End If

                ' In both branches strDefault is passed only when it is non-empty, so an empty
                ' default lets the store or registry helper fall back to its own behaviour.
                If Not clsOperators.DrameVioSupport_NotNothingNotEmpty(strRegLocation) Then
                    If strDefault = "" Then
                        objTextBox.Text = clsSetting.DrameVioSupport_GetRegNoVersion(strFormName, strControlName)
                    Else
                        objTextBox.Text = clsSetting.DrameVioSupport_GetRegNoVersion(strFormName, strControlName, strDefault)
                    End If
                Else
                    If strDefault = "" Then
                        objTextBox.Text = clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser,
                                                                                          strRegLocation, strControlName)
                    Else
                        objTextBox.Text = clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser,
                                                                                          strRegLocation, strControlName, strDefault)
                    End If
                End If

                ' Returning the Text property after the assignment gives the caller the value
                ' exactly as the control holds it.
                Return objTextBox.Text
            End If
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex)
        End Try

        Return Nothing
    End Function

    Public Shared Function DrameVioSupport_FormRichTextBoxSet(ByVal strRegLocation As String, ByRef objRichTextBox As RichTextBox,
                                                  Optional ByVal strDefault As String = "",
                                                  Optional ByVal strFormName As String = "") As String

        Try
            If objRichTextBox Is Nothing Then
                clsMessaging.DrameVioSupport_MsgBox("Unable to set form setting, RichTextBox is nothing...")
            Else
                Dim strControlName As String = objRichTextBox.Name
                strControlName = clsString.DrameVioSupport_RemoveFormCharacters(strControlName)
                If strFormName = "" Then
                    strFormName = objRichTextBox.FindForm().Name
                Else
                    ' Unlike the TextBox variant, strFormName is appended with no backslash.
                    ' DrameVioSupport_FormRichTextBoxGetAndSave joins it the same way, so the two
                    ' must change together.
                    strFormName = objRichTextBox.FindForm().Name & strFormName
                End If

                If Not clsOperators.DrameVioSupport_NotNothingNotEmpty(strRegLocation) Then
                    If strDefault = "" Then
                        objRichTextBox.Text = clsSetting.DrameVioSupport_GetRegNoVersion(strFormName, strControlName)
                    Else
                        objRichTextBox.Text = clsSetting.DrameVioSupport_GetRegNoVersion(strFormName, strControlName,
                                                                                        strDefault)
                    End If
                Else
                    If strDefault = "" Then
                        objRichTextBox.Text = clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser,
                                                                                          strRegLocation, strControlName)
                    Else
                        objRichTextBox.Text = clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser,
                                                                                          strRegLocation, strControlName, strDefault)
                    End If
                End If

                ' Only plain Text is restored. Formatting is neither read nor written by this pair
                ' of methods.
                Return objRichTextBox.Text
            End If
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the restored value as an Integer. On a missing control or any failure it returns 1,
    ''' which is also the default for intDefault.
    ''' </summary>
    Public Shared Function DrameVioSupport_FormNumericUpDownSet(ByVal strRegLocation As String, ByRef objNumericUpDown As NumericUpDown,
                                                    Optional ByVal intDefault As Integer = 1,
                                                    Optional ByVal strFormName As String = "") As Integer

        Try
            If objNumericUpDown Is Nothing Then
                clsMessaging.DrameVioSupport_MsgBox("Unable to set form setting, NumericUpDown is nothing...")
            Else
                clsError.intDebugPosition = 1
                Dim strControlName As String = objNumericUpDown.Name
                strControlName = clsString.DrameVioSupport_RemoveFormCharacters(strControlName)
                If strFormName = "" Then
                    strFormName = objNumericUpDown.FindForm().Name
                Else
                    ' As with the RichTextBox, strFormName is appended without a backslash,
                    ' matching DrameVioSupport_FormNumericUpDownGetAndSave.
                    strFormName = objNumericUpDown.FindForm().Name & strFormName
                End If

                If Not clsOperators.DrameVioSupport_NotNothingNotEmpty(strRegLocation) Then
                    ' CDec needs numeric content, so a non-numeric stored value throws
                    ' InvalidCastException. A value outside Minimum to Maximum makes the Value
                    ' setter throw ArgumentOutOfRangeException. Both cases go to the Catch block,
                    ' leave the control unchanged and return 1.
                    objNumericUpDown.Value = CDec(clsSetting.DrameVioSupport_GetRegNoVersion(strFormName, strControlName, intDefault))
                Else
                    ' Unlike the text methods, the registry branch here always passes intDefault,
                    ' so a missing value restores the default rather than Nothing.
                    objNumericUpDown.Value = CDec(clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser,
                                                                                          strRegLocation, strControlName, intDefault))
                End If

                ' Convert.ToInt32 rounds halves to the nearest even number. For example, 2.5
                ' returns 2 and 3.5 returns 4, so a control with decimal places can report a value
                ' other than the one it shows.
                Return Convert.ToInt32(objNumericUpDown.Value)
            End If
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", clsError.intDebugPosition)
        End Try

        Return 1
    End Function

    ''' <summary>
    ''' Saves the combo's Text, not its SelectedItem, so text typed into the edit box is stored even
    ''' when it matches no item. Returns "" when the control or form is missing and Nothing on an
    ''' exception.
    ''' </summary>
    Public Shared Function DrameVioSupport_FormComboBoxGetAndSave(ByVal strRegLocation As String,
                                                      ByVal objComboBox As ComboBox,
                                                      Optional ByVal strSubFormName As String = "",
                                                      Optional ByVal strDocumentName As String = "") As String

        Try
            clsError.intDebugPosition = 1
            If objComboBox Is Nothing Then
                clsMessaging.DrameVioSupport_MsgBox("Unable to save form setting, ComboBox is nothing...")
            Else
                clsError.intDebugPosition = 2
                Dim strControlName As String = objComboBox.Name
                strControlName = clsString.DrameVioSupport_RemoveFormCharacters(strControlName)
                ' A control that is not on any form has no key path. In that case nothing is
                ' written and a message is shown instead of an exception.
                If objComboBox.FindForm() Is Nothing Then
                    clsMessaging.DrameVioSupport_MsgBox("Unable to save form setting, form name not found...")
                Else
                    clsError.intDebugPosition = 3
                    Dim strFormName As String = objComboBox.FindForm().Name
                    ' The path is built exactly as in DrameVioSupport_FormComboBoxSet, so a value
                    ' saved with given sub-form and document names is read back only when the same
                    ' names are passed there.
                    If Not strSubFormName = "" Then
                        strFormName = strFormName & "\" & strSubFormName
                    End If

                    If Not strDocumentName = "" Then
                        strFormName = strFormName & "\" & strDocumentName
                    End If
                    '------------------------------------------------------------------------------

                    clsError.intDebugPosition = 4
                    If Not clsOperators.DrameVioSupport_NotNothingNotEmpty(strRegLocation) Then
                        clsSetting.DrameVioSupport_SetRegNoVersion(strFormName, strControlName, objComboBox.Text)
                    Else
                        clsRegistry.DrameVioSupport_RegistrySetStringValue(Microsoft.Win32.Registry.CurrentUser, strRegLocation,
                                                                            strControlName, objComboBox.Text)
                    End If
                    clsError.intDebugPosition = 5
                    Return objComboBox.Text.ToString()
                End If
            End If
            clsError.intDebugPosition = 6
            Return ""
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", clsError.intDebugPosition)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Writes the same entry as DrameVioSupport_FormComboBoxGetAndSave but returns the selected
    ''' item object instead of its text. The object is the one added in
    ''' DrameVioSupport_FormComboBoxSet.
    ''' </summary>
    Public Shared Function DrameVioSupport_FormComboBoxGetAndSaveObject(ByVal strRegLocation As String,
                                                      ByVal objComboBox As ComboBox,
                                                      Optional ByVal strSubFormName As String = "",
                                                      Optional ByVal strDocumentName As String = "") As Object

        Try
            If objComboBox Is Nothing Then
                clsMessaging.DrameVioSupport_MsgBox("Unable to save form setting, combo box is nothing...")
            Else
                Dim strControlName As String = objComboBox.Name
                strControlName = clsString.DrameVioSupport_RemoveFormCharacters(strControlName)
                If objComboBox.FindForm() Is Nothing Then
                    clsMessaging.DrameVioSupport_MsgBox("Unable to save form setting, form name not found...")
                Else
                    Dim strFormName As String = objComboBox.FindForm().Name
                    If Not strSubFormName = "" Then
                        strFormName = strFormName & "\" & strSubFormName
                    End If

                    If Not strDocumentName = "" Then
                        strFormName = strFormName & "\" & strDocumentName
                    End If

                    If Not clsOperators.DrameVioSupport_NotNothingNotEmpty(strRegLocation) Then
                        clsSetting.DrameVioSupport_SetRegNoVersion(strFormName, strControlName, objComboBox.Text)
                    Else
                        clsRegistry.DrameVioSupport_RegistrySetStringValue(Microsoft.Win32.Registry.CurrentUser, strRegLocation,
                                                                            strControlName, objComboBox.Text)
                    End If

                    ' The Text is saved either way, but SelectedItem can still be Nothing, for
                    ' example when nothing in the list is selected.
                    Return objComboBox.SelectedItem
                End If
            End If

            ' The empty-string result for a missing control or form reaches the caller typed as
            ' Object.
            Return ""
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Gets value of control of type ComboBox. Setting will be saved into UserSetting and is valid for all files and projects.
    ''' </summary>
    ''' <param name="strRegLocation">Registry path.</param>
    ''' <param name="objComboBox">ComboBox object.</param>
    ''' <param name="strSubFormName"></param>
    ''' <param name="strDocumentName"></param>
    ''' <returns></returns>
    Public Shared Function DrameVioSupport_FormComboBoxGetAndSaveHistory(intHistoryNumber As Integer, ByVal strRegLocation As String,
                                                                        ByVal objComboBox As ComboBox,
                                                                        Optional ByVal strSubFormName As String = "",
                                                                        Optional ByVal strDocumentName As String = "") As String

        ' Keeps a most-recent-first history in numbered slots. It reads slots 1 to
        ' intHistoryNumber, moves the current text to the front and rewrites the slots from 1. The
        ' slot numbering matches what DrameVioSupport_FormComboBoxSetHistory reads.
        Try
            clsError.intDebugPosition = 1
            If objComboBox Is Nothing Then
                clsMessaging.DrameVioSupport_MsgBox("Unable to save form setting, ComboBox is nothing...")
            Else
                clsError.intDebugPosition = 2
                Dim strControlName As String = objComboBox.Name
                strControlName = clsString.DrameVioSupport_RemoveFormCharacters(strControlName)
                If objComboBox.FindForm() Is Nothing Then
                    clsMessaging.DrameVioSupport_MsgBox("Unable to save form setting, form name not found...")
                Else
                    clsError.intDebugPosition = 3
                    Dim strFormName As String = objComboBox.FindForm().Name
                    If Not strSubFormName = "" Then
                        strFormName = strFormName & "\" & strSubFormName
                    End If

                    If Not strDocumentName = "" Then
                        strFormName = strFormName & "\" & strDocumentName
                    End If
                    '------------------------------------------------------------------------------
                    Dim listHistory As New List(Of String)

                    For i As Integer = 1 To intHistoryNumber
                        Dim strPreviousValues As String

                        If Not clsOperators.DrameVioSupport_NotNothingNotEmpty(strRegLocation) Then
                            strPreviousValues = clsSetting.DrameVioSupport_GetRegNoVersion(strFormName, strControlName & i)
                        Else
                            strPreviousValues = clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser,
                                                                            strRegLocation, strControlName & i)
                        End If

                        ' Empty and Nothing slots are left out of the list, so the entries after a
                        ' gap move up one slot when they are written back.
                        If clsOperators.DrameVioSupport_NotNothingNotEmpty(strPreviousValues) Then
                            listHistory.Add(strPreviousValues)
                        End If
                    Next

                    clsError.intDebugPosition = 4
                    ' Trace with slots A,B,C. The text "B" is removed and reinserted first, giving
                    ' B,A,C. The text "D" is new and gives D,A,B,C, written to slots 1 to 4.
                    ' List.Remove drops only the first match and compares case-sensitively.
                    If Not listHistory.Contains(objComboBox.Text) Then
                        listHistory.Insert(0, objComboBox.Text)
                    Else
                        listHistory.Remove(objComboBox.Text)
                        listHistory.Insert(0, objComboBox.Text)
                    End If

                    Dim intNumber As Integer
                    intNumber = 0
                    clsError.intDebugPosition = 5
                    ' Every list entry is written, numbered from 1, so the slot order on disk
                    ' matches the order in which SetHistory will show the values.
                    For Each strValue As String In listHistory
                        intNumber = intNumber + 1
                        If Not clsOperators.DrameVioSupport_NotNothingNotEmpty(strRegLocation) Then
                            clsSetting.DrameVioSupport_SetRegNoVersion(strFormName, strControlName & intNumber.ToString(), strValue)
                        Else
                            clsRegistry.DrameVioSupport_RegistrySetStringValue(Microsoft.Win32.Registry.CurrentUser, strRegLocation,
                                                                        strControlName & intNumber.ToString(), strValue)
                        End If
                    Next

                    ' Returns the saved text. It returns Nothing when the control or its form is
                    ' missing or an exception occurs.
                    Return objComboBox.Text
                End If
            End If

            Return Nothing
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", clsError.intDebugPosition)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Saves the text of the selected entry and returns the selected object. It returns Nothing
    ''' when nothing is saved.
    ''' </summary>
    Public Shared Function DrameVioSupport_FormListBoxGetAndSave(ByVal strRegLocation As String, ByVal objListBox As ListBox,
                                                     Optional ByVal strSubFormName As String = "",
                                                     Optional ByVal strDocumentName As String = "") As Object

        Try
            If objListBox Is Nothing Then
                clsMessaging.DrameVioSupport_MsgBox("Unable to save form setting, ListBox is nothing...")
            Else
                ' With no selection nothing is written, so the previously stored value stays and
                ' the method returns Nothing.
                If objListBox.SelectedItems.Count > 0 Then
                    Dim strControlName As String = objListBox.Name
                    strControlName = clsString.DrameVioSupport_RemoveFormCharacters(strControlName)
                    If objListBox.FindForm() Is Nothing Then
                        clsMessaging.DrameVioSupport_MsgBox("Unable to save form setting, form name not found...")
                    Else
                        Dim strFormName As String = objListBox.FindForm().Name

                        If Not strSubFormName = "" Then
                            strFormName = strFormName & "\" & strSubFormName
                        End If

                        If Not strDocumentName = "" Then
                            strFormName = strFormName & "\" & strDocumentName
                        End If

                        If Not clsOperators.DrameVioSupport_NotNothingNotEmpty(strRegLocation) Then
                            ' On a multi-select list SelectedItem is the selected entry with the
                            ' lowest index, so only that one entry is stored, as its ToString
                            ' text.
                            clsSetting.DrameVioSupport_SetRegNoVersion(strFormName, strControlName, objListBox.SelectedItem.ToString())
                        Else
                            clsRegistry.DrameVioSupport_RegistrySetStringValue(Microsoft.Win32.Registry.CurrentUser, strRegLocation,
                                                                         strControlName, objListBox.SelectedItem.ToString())
                        End If

                        Return objListBox.SelectedItem
                    End If
                End If
            End If
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Selects the list entry whose text matches the stored value. The list must already be filled,
    ''' because this method adds no items.
    ''' </summary>
    Public Shared Function DrameVioSupport_FormListBoxSet(ByVal strRegLocation As String, ByRef objListBox As ListBox,
                                                     Optional ByVal strFormName As String = "") As Object
        Try
            If objListBox Is Nothing Then
                clsMessaging.DrameVioSupport_MsgBox("Unable to set form setting, ListBox is nothing...")
            Else
                Dim strControlName As String = objListBox.Name
                strControlName = clsString.DrameVioSupport_RemoveFormCharacters(strControlName)
                If strFormName = "" Then
                    strFormName = objListBox.FindForm().Name
                Else
                    ' The optional strFormName is joined directly to the form name, with no
                    ' backslash in between.
                    strFormName = objListBox.FindForm().Name & strFormName
                End If

                Dim strSignal As String = Nothing
                If Not clsOperators.DrameVioSupport_NotNothingNotEmpty(strRegLocation) Then
                    strSignal = clsSetting.DrameVioSupport_GetRegNoVersion(strFormName, strControlName)
                Else
                    strSignal = clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser,
                                                                                   strRegLocation, strControlName)
                End If
                ' An empty or missing stored value leaves the current selection as it is and
                ' returns Nothing.
                If clsOperators.DrameVioSupport_NotNothingNotEmpty(strSignal) Then
                    ' The first entry whose ToString equals the stored text, compared ordinally
                    ' and case-sensitively, is selected and returned. If no entry matches, the
                    ' selection is unchanged and the result is Nothing.
                    For Each objItem As Object In objListBox.Items
                        If objItem.ToString().Equals(strSignal) Then
                            objListBox.SelectedItem = objItem
                            Return objItem
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the saved text. It returns "" when the control or its form is missing or on an
    ''' exception, so the caller cannot tell these cases from an empty box.
    ''' </summary>
    Public Shared Function DrameVioSupport_FormTextBoxGetAndSave(ByVal strRegLocation As String, ByVal objTextBox As TextBox,
                                                     Optional ByVal strFormName As String = "",
                                                     Optional ByVal strCheckBoxSuffix As String = "") As String

        Try
            If objTextBox Is Nothing Then
                clsMessaging.DrameVioSupport_MsgBox("Unable to save form setting, TextBox is nothing...")
            Else
                Dim strControlName As String = objTextBox.Name
                strControlName = clsString.DrameVioSupport_RemoveFormCharacters(strControlName & strCheckBoxSuffix)
                If objTextBox.FindForm() Is Nothing Then
                    clsMessaging.DrameVioSupport_MsgBox("Unable to save form setting, form name not found...")
                Else
                    ' The same key path as DrameVioSupport_FormTextBoxSet, including the backslash
                    ' before strFormName and the suffix on the control name.
                    If strFormName = "" Then
                        strFormName = objTextBox.FindForm().Name
                    Else
                        strFormName = objTextBox.FindForm().Name & "\" & strFormName
                    End If

                    If Not clsOperators.DrameVioSupport_NotNothingNotEmpty(strRegLocation) Then
                        ' The text is stored as it is, including an empty string.
                        ' DrameVioSupport_FormTextBoxSet later reads back whatever was written
                        ' here.
                        clsSetting.DrameVioSupport_SetRegNoVersion(strFormName, strControlName, objTextBox.Text)
                    Else
                        clsRegistry.DrameVioSupport_RegistrySetStringValue(Microsoft.Win32.Registry.CurrentUser, strRegLocation,
                                                                     strControlName, objTextBox.Text)
                    End If

                    Return objTextBox.Text
                End If
            End If
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex)
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' Only the plain Text is stored. Fonts, colours and other formatting in the Rtf content are
    ''' lost between sessions.
    ''' </summary>
    Public Shared Function DrameVioSupport_FormRichTextBoxGetAndSave(ByVal strRegLocation As String, ByVal objRichTextBox As RichTextBox,
                                                Optional ByVal strFormName As String = "") As String

        Try
            If objRichTextBox Is Nothing Then
                clsMessaging.DrameVioSupport_MsgBox("Unable to save form setting, RichTextBox is nothing...")
            Else
                Dim strControlName As String = objRichTextBox.Name
                strControlName = clsString.DrameVioSupport_RemoveFormCharacters(strControlName)
                If objRichTextBox.FindForm() Is Nothing Then
                    clsMessaging.DrameVioSupport_MsgBox("Unable to save form setting, form name not found...")
                Else
                    If strFormName = "" Then
                        strFormName = objRichTextBox.FindForm().Name
                    Else
                        strFormName = objRichTextBox.FindForm().Name & strFormName
                    End If

                    If Not clsOperators.DrameVioSupport_NotNothingNotEmpty(strRegLocation) Then
                        clsSetting.DrameVioSupport_SetRegNoVersion(strFormName, strControlName, objRichTextBox.Text)
                    Else
                        clsRegistry.DrameVioSupport_RegistrySetStringValue(Microsoft.Win32.Registry.CurrentUser, strRegLocation,
                                                                     strControlName, objRichTextBox.Text)
                    End If

                    Return objRichTextBox.Text
                End If
            End If
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex)
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' Stores the value as a 32-bit integer: a DWORD in the registry branch, or a number in the
    ''' settings store. Returns that integer, or 1 on a missing control, a missing form or a
    ''' failure.
    ''' </summary>
    Public Shared Function DrameVioSupport_FormNumericUpDownGetAndSave(ByVal strRegLocation As String, ByVal objNumericUpDown As NumericUpDown,
                                               Optional ByVal strFormName As String = "") As Integer

        Try
            If objNumericUpDown Is Nothing Then
                clsMessaging.DrameVioSupport_MsgBox("Unable to save form setting, NumericUpDown is nothing...")
            Else
                Dim strControlName As String = objNumericUpDown.Name
                strControlName = clsString.DrameVioSupport_RemoveFormCharacters(strControlName)
                If objNumericUpDown.FindForm() Is Nothing Then
                    clsMessaging.DrameVioSupport_MsgBox("Unable to save form setting, form name not found...")
                Else
                    If strFormName = "" Then
                        strFormName = objNumericUpDown.FindForm().Name
                    Else
                        strFormName = objNumericUpDown.FindForm().Name & strFormName
                    End If

                    If Not clsOperators.DrameVioSupport_NotNothingNotEmpty(strRegLocation) Then
                        ' The decimal part is rounded away before storing. For example, 12.7 is
                        ' saved as 13, so DrameVioSupport_FormNumericUpDownSet restores 13.
                        clsSetting.DrameVioSupport_SetRegNoVersion(strFormName, strControlName, Convert.ToInt32(objNumericUpDown.Value))
                    Else
                        clsRegistry.DrameVioSupport_RegistrySetDWORDvalue(Microsoft.Win32.Registry.CurrentUser, strRegLocation,
                                                     strControlName, Convert.ToInt32(objNumericUpDown.Value))
                    End If

                    Return Convert.ToInt32(objNumericUpDown.Value)
                End If
            End If
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex)
        End Try

        Return 1
    End Function

    ''' <summary>
    ''' Walks the whole control tree below parent, depth first. Every CheckBox is restored from the
    ''' settings store with default False, keyed by its own form and name. Non-checkbox controls are
    ''' searched recursively, and the children of a CheckBox are not visited.
    ''' </summary>
    Public Shared Sub DrameVioSupport_FormCheckBoxSetAllControls(ByVal parent As System.Windows.Forms.Control)

        For Each c As Control In parent.Controls
            If TypeOf c Is CheckBox Then
                ' Nothing as the location selects the settings store, and the empty sub-name keys
                ' the value under the checkbox's form alone.
                ' DrameVioSupport_FormCheckBoxGetAndSaveAllControls writes with the same key.
                DrameVioSupport_FormCheckBoxSet(Nothing, CType(c, CheckBox), False, "")
            Else
                DrameVioSupport_FormCheckBoxSetAllControls(c)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Sets value of control of type CheckBox. 
    ''' </summary>
    ''' <param name="strRegLocation">Registry path.</param>
    ''' <param name="objCheckBox">CheckBox object.</param>
    ''' <param name="bolDefault">Default value if UserSetting does not hold a value.</param>
    ''' <param name="strFormName">Name of form.</param>
    ''' <param name="strCheckBoxSuffix">Suffix of CheckBox.</param>
    ''' <returns></returns>
    Public Shared Function DrameVioSupport_FormCheckBoxSet(ByVal strRegLocation As String, ByVal objCheckBox As CheckBox,
                                                Optional ByVal bolDefault As Boolean = False,
                                                Optional ByVal strFormName As String = "",
                                                Optional ByVal strCheckBoxSuffix As String = "") As Boolean

        Try
            If objCheckBox Is Nothing Then
                clsMessaging.DrameVioSupport_MsgBox("Unable to set form setting, CheckBox is nothing...")
            Else
                ' The suffix is added before cleaning, so one checkbox can hold separate values
                ' per suffix. The same suffix must reach DrameVioSupport_FormCheckBoxGetAndSave.
                Dim strControlName As String = clsString.DrameVioSupport_RemoveFormCharacters(objCheckBox.Name & strCheckBoxSuffix)
                If strFormName = "" Then
                    strFormName = objCheckBox.FindForm().Name
                Else
                    strFormName = objCheckBox.FindForm().Name & "\" & strFormName
                End If

                Dim signal As Object = Nothing

                If Not clsOperators.DrameVioSupport_NotNothingNotEmpty(strRegLocation) Then
                    ' Only the settings branch passes bolDefault. The registry branch reads
                    ' without a default, so a missing registry value does not fall back to
                    ' bolDefault.
                    signal = clsSetting.DrameVioSupport_GetRegNoVersion(strFormName, strControlName, bolDefault)
                Else
                    signal = clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser, strRegLocation,
                                                                            strControlName)
                End If
                Dim bolCheck As Boolean
                ' The comparison is late-bound on an Object. The box is checked only when the
                ' stored value compares equal to 1, and every other result unchecks it.
                If signal = 1 Then
                    bolCheck = True
                Else
                    bolCheck = False
                End If


                ' Assigning Checked raises CheckedChanged when the value changes, so handler code
                ' runs inside this inner Try. Its failures are reported as "Point A", apart from
                ' earlier failures reported as "Point B", and bolCheck is still returned.
                If objCheckBox IsNot Nothing Then
                    Try
                        objCheckBox.Checked = bolCheck
                    Catch ex As Exception
                        clsError.DrameVioSupport_Exception(ex, "Point A", clsError.intDebugPosition)
                    End Try
                End If

                Return bolCheck
            End If
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "Point B", clsError.intDebugPosition)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' The saving counterpart of DrameVioSupport_FormCheckBoxSetAllControls; it walks and keys
    ''' checkboxes the same way.
    ''' </summary>
    Public Shared Sub DrameVioSupport_FormCheckBoxGetAndSaveAllControls(ByVal parent As System.Windows.Forms.Control)

        For Each c As Control In parent.Controls
            If TypeOf c Is CheckBox Then
                ' The empty form and suffix names give the same keys that
                ' DrameVioSupport_FormCheckBoxSetAllControls reads, so values saved here are
                ' restored there.
                DrameVioSupport_FormCheckBoxGetAndSave(Nothing, CType(c, CheckBox), "", "")
            Else
                DrameVioSupport_FormCheckBoxGetAndSaveAllControls(c)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Checks or unchecks all CheckBox controls in a form.
    ''' </summary>
    ''' <param name="parent">Form.</param>
    ''' <param name="bolChecked">If set to true then CheckBoxes will be checked.</param>
    Public Shared Sub DrameVioSupport_FormCheckBoxCheckUncheckAll(ByVal parent As Control, ByVal bolChecked As Boolean, Optional ByVal listOfStringExcluding As List(Of String) = Nothing)

        ' Recurses through every non-checkbox container below parent. A checkbox is skipped when
        ' its Name is in the exclusion list, matched exactly and case-sensitively. Each assignment
        ' can raise CheckedChanged.
        For Each c As Control In parent.Controls
            If TypeOf c Is CheckBox Then
                Dim objCheckbox As CheckBox
                ' TryCast cannot return Nothing here, because the TypeOf test above has already
                ' confirmed the type.
                objCheckbox = TryCast(c, CheckBox)
                If listOfStringExcluding Is Nothing Then
                    objCheckbox.Checked = bolChecked
                Else
                    If Not listOfStringExcluding.Contains(objCheckbox.Name) Then
                        objCheckbox.Checked = bolChecked
                    End If
                End If

            Else
                DrameVioSupport_FormCheckBoxCheckUncheckAll(c, bolChecked, listOfStringExcluding)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Gets value of control of type CheckBox. Value will be saved into UserSetting for all files and projects.
    ''' </summary>
    ''' <param name="strRegLocation">Registry path.</param>
    ''' <param name="objCheckBox">CheckBox object.</param>
    ''' <param name="strFormName">Name of form.</param>
    ''' <param name="strCheckBoxSuffix">Suffix of CheckBox.</param>
    ''' <returns></returns>
    Public Shared Function DrameVioSupport_FormCheckBoxGetAndSave(ByVal strRegLocation As String, ByVal objCheckBox As CheckBox,
                                                Optional ByVal strFormName As String = "",
                                                Optional ByVal strCheckBoxSuffix As String = "") As Boolean

        Try
            If objCheckBox Is Nothing Then
                clsMessaging.DrameVioSupport_MsgBox("Unable to save form setting, CheckBox is nothing...")
            Else
                clsError.intDebugPosition = 1
                Dim strControlName As String = clsString.DrameVioSupport_RemoveFormCharacters(objCheckBox.Name & strCheckBoxSuffix)
                clsError.intDebugPosition = 2
                If strFormName = "" Then
                    clsError.intDebugPosition = 3
                    strFormName = objCheckBox.FindForm().Name
                Else
                    clsError.intDebugPosition = 4
                    strFormName = objCheckBox.FindForm().Name & "\" & strFormName
                End If
                clsError.intDebugPosition = 5
                If Not clsOperators.DrameVioSupport_NotNothingNotEmpty(strRegLocation) Then
                    ' The Boolean Checked value is handed on unchanged.
                    ' DrameVioSupport_FormCheckBoxSet decides on reading whether the stored value
                    ' counts as checked.
                    clsSetting.DrameVioSupport_SetRegNoVersion(strFormName, strControlName, objCheckBox.Checked)
                Else
                    clsRegistry.DrameVioSupport_RegistrySetDWORDvalue(Microsoft.Win32.Registry.CurrentUser, strRegLocation,
                                                 strControlName, objCheckBox.Checked)
                End If
                clsError.intDebugPosition = 6
                ' Returns the saved state. It returns False on a missing control or a failure, the
                ' same as an unchecked box.
                Return objCheckBox.Checked
            End If
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", clsError.intDebugPosition)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Fills the combo with the names of the immediate subfolders of strFolderToSearch. Deeper
    ''' levels are not listed. The FileSystemObject is created and called late-bound through COM.
    ''' </summary>
    Public Shared Sub DrameVioSupport_FormAddItemsSubFolders(ByRef frmFormObject As ComboBox,
                                              ByRef strFolderToSearch As String)

        Try
            'Load directories and sub-directories to combo-box
            Dim fso = CreateObject("Scripting.FileSystemObject")
            ' GetFolder raises an error for a path that does not exist before Clear runs, so in
            ' that case the combo keeps its existing items.
            Dim topFolder = fso.GetFolder(strFolderToSearch)
            Dim listfolder = topFolder.SubFolders
            Dim strFileName As String

            With frmFormObject.Items
                .Clear()
                ' Items appear in the order the FileSystemObject enumerates the folders, and only
                ' the folder name is stored, not the full path.
                For Each objFile In listfolder
                    strFileName = objFile.Name
                    .Add(strFileName)
                Next
            End With

        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex)
        End Try

    End Sub

    ''' <summary>
    ''' The ANSI entry point is bound and the window handle is taken as an Integer. This declaration
    ''' is public, unlike the others below.
    ''' </summary>
    Declare Function SetWindowText Lib "user32" _
                   Alias "SetWindowTextA" (ByVal hwnd As Integer,
                                           ByVal lpString As String) As Integer

    Private Declare Function SetForegroundWindow Lib "user32" _
             Alias "SetForegroundWindow" (ByVal hwnd As IntPtr) As Long
    ''' <summary>
    ''' This flag is shared between DrameVioSupport_FormWordSpellCheckTextBox and the helper thread.
    ''' It is set True before the thread starts and False once Word is closed or an error occurs,
    ''' which ends the thread's polling loop.
    ''' </summary>
    Public Shared keepCheckerAlive As Boolean = True


    ''' <summary>
    ''' Passing Nothing as the window name matches a top-level window of the given class whatever
    ''' its title.
    ''' </summary>
    Private Declare Auto Function FindWindow Lib "user32.dll" (ByVal lpClassName As String,
       ByVal lpWindowName As String) As IntPtr

    Private Declare Auto Function FindWindowEx Lib "user32.dll" (ByVal hwndParent As IntPtr,
       ByVal hwndChildAfter As IntPtr, ByVal lpszClass As String,
       ByVal lpszWindow As String) As IntPtr
    ''' <summary>
    ''' Checks spelling in a TextBox or RichTextBox.
    ''' </summary>
    ''' <param name="objTextBox">TextBox to be checked.</param>
    ''' <param name="objRichTextBox">RichTextBox to be checked.</param>
    Public Shared Sub DrameVioSupport_FormWordSpellCheckTextBox(Optional ByVal objTextBox As TextBox = Nothing,
                                                               Optional ByVal objRichTextBox As RichTextBox = Nothing)
        ' When both controls are passed, the RichTextBox text wins and the result is written back
        ' to both. Empty text skips the whole check and Word is never started.
        Try
            clsError.intDebugPosition = 1
            Dim strTextBoxValue As String = ""
            If Not objTextBox Is Nothing Then
                strTextBoxValue = objTextBox.Text
            End If
            If Not objRichTextBox Is Nothing Then
                strTextBoxValue = objRichTextBox.Text
            End If

            clsError.intDebugPosition = 2
            If Not strTextBoxValue.Equals("") Then
                clsError.intDebugPosition = 3
                keepCheckerAlive = True

                ' Word is driven by late-bound automation. If Word is not installed, CreateObject
                ' throws and control passes to the Catch block, which clears the flag.
                Dim app As Object = CreateObject("word.Application")
                Dim t As Object = app.Documents.Add(, , 1, True)
                clsError.intDebugPosition = 4
                ' t now refers to a second new document, and the text is checked in that one.
                t = app.Documents.Add
                t.Content = strTextBoxValue
                ' The helper thread is started before CheckSpelling because CheckSpelling blocks
                ' until the user closes Word's dialog. Meanwhile the thread finds that dialog and
                ' brings it in front of the host window.
                Dim s As System.Threading.Thread = New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf GetSpellCheckingHandle))
                s.Start()
                t.CheckSpelling()
                clsError.intDebugPosition = 5

                ' Word's document content always ends with a paragraph mark, so one trailing
                ' character is dropped. For example, content "Test" plus the mark gives "Test".
                Dim strCheckedText As String = Left(t.Content.Text, Len(t.Content.Text) - 1)
                clsError.intDebugPosition = 6
                ' This branch only moves the debug position and has no effect on the result.
                If strTextBoxValue = strCheckedText Then
                    clsError.intDebugPosition = 7
                End If
                clsError.intDebugPosition = 8
                ' The document is closed and Word quits without saving. Only then is the flag
                ' cleared, so the helper stops polling even if the dialog never appeared, and the
                ' COM references are released.
                t.Close(False)
                app.Application.Quit(False)

                ' Stop FindSpellCheck thread
                keepCheckerAlive = False
                System.Runtime.InteropServices.Marshal.ReleaseComObject(t)
                System.Runtime.InteropServices.Marshal.ReleaseComObject(app)
                t = Nothing
                app = Nothing

                clsError.intDebugPosition = 9
                ' The checked text is written back whether or not anything changed, so an
                ' unchanged text is reassigned as the same value.
                If Not objTextBox Is Nothing Then
                    objTextBox.Text = strCheckedText
                End If
                If Not objRichTextBox Is Nothing Then
                    objRichTextBox.Text = strCheckedText
                End If
            End If
            '----------------------------------------------------------------------------------
        Catch ex As Exception
            ' Stop FindSpellCheck thread
            keepCheckerAlive = False
            clsError.DrameVioSupport_Exception(ex, "", clsError.intDebugPosition)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the helper thread and polls every 50 ms for a top-level window of class
    ''' "bosa_sdm_msword". It stops as soon as the window is found or keepCheckerAlive becomes
    ''' False.
    ''' </summary>
    Public Shared Sub GetSpellCheckingHandle()

        Dim lSpell As IntPtr = 0

        'keep checking in case the user will change their mind during the spell checking or spell checker is finished
        Do
            lSpell = FindWindow("bosa_sdm_msword", Nothing)
            System.Threading.Thread.Sleep(50)
        Loop While lSpell = 0 AndAlso keepCheckerAlive = True

        ' The window is brought forward only if it was found while the spell check was still
        ' running. Otherwise the thread simply ends.
        If (lSpell <> 0 AndAlso keepCheckerAlive = True) Then
            ' keep the checker alive, so bring the autochecker to the foreground.
            SetForegroundWindow(lSpell)
        End If
    End Sub

    ''' <summary>
    ''' Returns checked NodeTreeControl nodes.
    ''' </summary>
    ''' <param name="node">Node of NodeTreeControl.</param>
    ''' <returns></returns>
    Public Shared Function DrameVioSupport_FormGetCheckTreeNode(ByVal node As System.Windows.Forms.TreeNodeCollection) As List(Of System.Windows.Forms.TreeNode)
        ' Collects checked nodes in pre-order, parents before their children. The children of
        ' unchecked nodes are still searched. For example, an unchecked A with a checked child B
        ' returns only B.
        Dim lstNodes As New List(Of TreeNode)
        For Each childNode As TreeNode In node
            If childNode.Checked Then lstNodes.Add(childNode)
            lstNodes.AddRange(DrameVioSupport_FormGetCheckTreeNode(childNode.Nodes))
        Next
        Return lstNodes
    End Function


    ''' <summary>
    ''' Stores window size of form in UserSetting.
    ''' </summary>
    ''' <param name="objForm"></param>
    ''' <param name="bolCommon"></param>
    Public Shared Sub DrameVioSupport_SaveFormSize(ByVal objForm As Form, Optional ByVal bolCommon As Boolean = False)


        Try
            ' Only the Normal window state is saved, so the bounds of a maximized or minimized
            ' window never overwrite the stored normal bounds.
            If objForm.WindowState.ToString() = "Normal" Then
                ' Values are stored as strings in a section named after the form, with keys such
                ' as "frmMain_Top". bolCommon is passed through, and DrameVioSupport_SetFormSize
                ' must receive the same bolCommon to find them.
                clsSetting.DrameVioSupport_SetRegNoVersion(objForm.Name, objForm.Name & "_Top", objForm.Top.ToString(), bolCommon)
                clsSetting.DrameVioSupport_SetRegNoVersion(objForm.Name, objForm.Name & "_Left", objForm.Left.ToString(), bolCommon)
                clsSetting.DrameVioSupport_SetRegNoVersion(objForm.Name, objForm.Name & "_Height", objForm.Height.ToString(), bolCommon)
                clsSetting.DrameVioSupport_SetRegNoVersion(objForm.Name, objForm.Name & "_Width", objForm.Width.ToString(), bolCommon)
            End If

        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the saved window size of form.
    ''' </summary>
    ''' <param name="objForm"></param>
    ''' <param name="bolCommon"></param>
    Public Shared Sub DrameVioSupport_SetFormSize(ByVal objForm As Form, Optional ByVal bolCommon As Boolean = False)

        Try
            ' The current size is kept so that the saved size is applied only when it is larger in
            ' both height and width. For example, saved 1200x800 against a current 1000x700 is
            ' applied, but saved 900x800 is not.
            Dim intHeight As Integer = objForm.Height
            Dim intWidth As Integer = objForm.Width

            ' Each read uses the current value as its default, so a form with nothing saved keeps
            ' its present bounds. A non-numeric stored value makes CInt throw, and then every
            ' later step is skipped.
            Dim intLeft As Integer = CInt(clsSetting.DrameVioSupport_GetRegNoVersion(objForm.Name, (objForm.Name & "_Left"), objForm.Left.ToString(), bolCommon))
            Dim intHeightSetting As Integer = CInt(clsSetting.DrameVioSupport_GetRegNoVersion(objForm.Name, (objForm.Name & "_Height"), objForm.Height.ToString(), bolCommon))
            Dim intWidthSetting As Integer = CInt(clsSetting.DrameVioSupport_GetRegNoVersion(objForm.Name, (objForm.Name & "_Width"), objForm.Width.ToString(), bolCommon))
            If intHeightSetting > intHeight And intWidthSetting > intWidth Then
                objForm.Height = CInt(clsSetting.DrameVioSupport_GetRegNoVersion(objForm.Name, (objForm.Name & "_Height"), objForm.Height.ToString(), bolCommon))
                objForm.Width = CInt(clsSetting.DrameVioSupport_GetRegNoVersion(objForm.Name, (objForm.Name & "_Width"), objForm.Width.ToString(), bolCommon))
            End If

            ' The position is read again with the current position as the default, so without
            ' saved values the form does not move.
            Dim intOldLeft As Integer = CInt(clsSetting.DrameVioSupport_GetRegNoVersion(objForm.Name, (objForm.Name & "_Left"), objForm.Left.ToString, bolCommon))
            Dim intOldTop As Integer = CInt(clsSetting.DrameVioSupport_GetRegNoVersion(objForm.Name, (objForm.Name & "_Top"), objForm.Top.ToString, bolCommon))

            Dim screen_position As New Point(intOldLeft, intOldTop)
            ' Screen.FromPoint returns the nearest screen even when the point lies on none, so the
            ' Contains test is what blocks an off-screen position. For example, a saved Left of
            ' -2000 after a monitor was removed is not restored.
            Dim sc As Screen = System.Windows.Forms.Screen.FromPoint(screen_position)
            If sc.Bounds.Contains(screen_position) Then
                objForm.Left = intOldLeft
                objForm.Top = intOldTop
            End If


        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Enabes or disables all form elements.
    ''' </summary>
    ''' <param name="objForm">Form.</param>
    ''' <param name="bolStatus">True if controls shall be available for input.</param>
    Public Shared Sub DrameVioSupport_EnableCommands(ByVal objForm As Form, ByVal bolStatus As Boolean)

        ' Only the form's direct children are switched. In WinForms, controls inside a disabled
        ' container are also unavailable, while their own Enabled values stay as they were.
        For Each objControl As Control In objForm.Controls
            objControl.Enabled = bolStatus
        Next

    End Sub
End Class
