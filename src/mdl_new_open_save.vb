' Saves and restores the values of a form's text boxes, check boxes, radio buttons, combo boxes,
' list boxes and list views. Saving walks the control tree and records each control's name, kind
' and value as a StateControl. It serializes that list to XML in a per-form .est file under the
' Settings folder, then writes a matching .dat file through SaveDataToFile. Restoring reads the
' XML back, finds controls by name anywhere in the form and reapplies the values, then loads the
' .dat file if one exists.
Imports System.IO
Imports System.Xml.Serialization

Module mdl_new_open_save

   ''' <summary>
   ''' Set once when the module is first used; Return_App_Path already ends in a backslash, so this
   ''' becomes the application folder plus Settings and a closing backslash.
   ''' </summary>
   Public PATH_FORM_SETTINGS As String = Return_App_Path() & "\Settings\"
   Public EXTENSION_FILE As String = ".est"

   ''' <summary>
   ''' A form named Form1 gives Settings\Form1.est and Settings\Form1.dat. The .dat file is written
   ''' only after the XML write succeeds. The Settings folder must already exist, and any error,
   ''' including a missing folder, only goes to the debug output, so a failed save is silent to the
   ''' caller.
   ''' </summary>
   Public Sub SaveFormSetting(ByVal MyForm As Form)
      Try
         Dim formName As String = MyForm.Name

         ' Đường dẫn file XML
         Dim xmlPath As String = PATH_FORM_SETTINGS & formName & EXTENSION_FILE

         ' Lấy dữ liệu từ form dưới dạng chuỗi XML
         Dim xmlData As String = GetStringFromControlState(MyForm)

         ' Ghi chuỗi XML vào file
         File.WriteAllText(xmlPath, xmlData)

         ' Đường dẫn file binary file (dat)
         Dim datPath As String = Path.GetDirectoryName(xmlPath) &
                            "\" & Path.GetFileNameWithoutExtension(xmlPath) & ".dat"

         ' 👉 Ghi dữ liệu binary
         SaveDataToFile(datPath)

      Catch ex As Exception
         Debug.WriteLine("Lỗi lưu settings: " & ex.Message)
      End Try
   End Sub

   ''' <summary>
   ''' Nothing happens when the form has no .est file, and the .dat file is read only when the .est
   ''' file exists. Errors in reading or deserializing the XML are not caught here and reach the
   ''' caller, while per-control failures are absorbed in RestoreSettingsToForm.
   ''' </summary>
   Public Sub RestoreFormSetting(ByVal MyForm As Form)

      ' Creating the folder here lets a later SaveFormSetting write into it.
      If Not Directory.Exists(PATH_FORM_SETTINGS) Then Directory.CreateDirectory(PATH_FORM_SETTINGS)

      Dim formName As String = MyForm.Name

      ' Đường dẫn file XML
      Dim xmlPath As String = PATH_FORM_SETTINGS & formName & EXTENSION_FILE

      If File.Exists(xmlPath) Then
         ' 👉 Đọc toàn bộ chuỗi XML
         Dim xmlData As String = File.ReadAllText(xmlPath)

         ' 👉 Deserialize thành list
         Dim listData As List(Of StateControl) = DeserializeXmlStringToObject(Of List(Of StateControl))(xmlData)

         ' 👉 Restore
         RestoreSettingsToForm(MyForm, listData)
         ' ===== Load file .dat =====
         Dim datPath As String = Path.GetDirectoryName(xmlPath) &
                            "\" & Path.GetFileNameWithoutExtension(xmlPath) & ".dat"

         ' 👉 Đọc dữ liệu binary
         If File.Exists(datPath) Then
            LoadDataFromFile(datPath)
         End If
      End If
   End Sub

   ''' <summary>
   ''' Follows the same flow as RestoreFormSetting but always reads the fixed file ESPRo Mau.est and
   ''' its .dat file, applying that stored state to whichever form is passed. Controls are matched
   ''' by name, so only controls whose names appear in that file change.
   ''' </summary>
   Public Sub ResetSetting(ByVal MyForm As Form)
      If Not Directory.Exists(PATH_FORM_SETTINGS) Then Directory.CreateDirectory(PATH_FORM_SETTINGS)

      Dim formName As String = "ESPRo Mau"

      ' Đường dẫn file XML
      Dim xmlPath As String = PATH_FORM_SETTINGS & formName & EXTENSION_FILE

      If File.Exists(xmlPath) Then
         ' 👉 Đọc toàn bộ chuỗi XML
         Dim xmlData As String = File.ReadAllText(xmlPath)

         ' 👉 Deserialize thành list
         Dim listData As List(Of StateControl) = DeserializeXmlStringToObject(Of List(Of StateControl))(xmlData)

         ' 👉 Restore
         RestoreSettingsToForm(MyForm, listData)
         ' ===== Load file .dat =====
         Dim datPath As String = Path.GetDirectoryName(xmlPath) &
                            "\" & Path.GetFileNameWithoutExtension(xmlPath) & ".dat"

         ' 👉 Đọc dữ liệu binary
         If File.Exists(datPath) Then
            LoadDataFromFile(datPath)
         End If
      End If
   End Sub

   ''' <summary>
   ''' Uses the runtime type of obj, so passing Nothing fails at GetType. Data is typed as Object,
   ''' so it is written with an xsi:type and strings and booleans come back as the same types.
   ''' </summary>
   Public Function SerializeObjectToXmlString(obj As Object) As String
      Dim serializer As New XmlSerializer(obj.GetType())

      Dim writer As New StringWriter()
      serializer.Serialize(writer, obj)
      Return writer.ToString()
   End Function

   ''' <summary>
   ''' Throws InvalidOperationException when the text is not valid XML for T, and the restore
   ''' callers here do not catch it.
   ''' </summary>
   Public Function DeserializeXmlStringToObject(Of T As Class)(xmlString As String) As T
      Dim serializer As New XmlSerializer(GetType(T))

      Using reader As New StringReader(xmlString)
         Return DirectCast(serializer.Deserialize(reader), T)
      End Using
   End Function

   ''' <summary>
   ''' Recursively collects every descendant whose type is exactly the given type, so subclasses are
   ''' left out, and deeper matches come before direct children. For a form holding TextBox t1 and
   ''' GroupBox g, where g contains TextBox t2, the result is t2 then t1.
   ''' </summary>
   Public Function GetAll(control As Control, type As Type) As IEnumerable(Of Control)
      Dim controls = control.Controls.Cast(Of Control)
      Return controls.SelectMany(Function(ctrl) GetAll(ctrl, type)) _
            .Concat(controls).Where(Function(c) c.[GetType]() Is type)
   End Function

   Public Function GetAllControlFromForm(ByVal control As Control) As List(Of Control)
      ' Lấy TextBox
      Dim listTextBox = GetAll(control, GetType(TextBox)).ToList()

      ' Lấy CheckBox
      Dim listCheckBox = GetAll(control, GetType(CheckBox)).ToList()

      ' Lấy combobox
      Dim listCombobox = GetAll(control, GetType(ComboBox)).ToList()

      ' Lấy listview
      Dim listListView = GetAll(control, GetType(ListView)).ToList()

      ' Lấy radiobutton
      Dim listMode = GetAll(control, GetType(RadioButton)).ToList()

      ' Lấy listbox
      Dim listBox = GetAll(control, GetType(ListBox)).ToList()

      ' Nối tất cả 1 list
      Dim All_list As New List(Of Control)

      ' Kinds are grouped in this fixed order, which is the order states are written and later
      ' restored.
      All_list.AddRange(listTextBox)
      All_list.AddRange(listCheckBox)
      All_list.AddRange(listCombobox)
      All_list.AddRange(listListView)
      All_list.AddRange(listMode)
      All_list.AddRange(listBox)

      Return All_list
   End Function

   ''' <summary>
   ''' Each collected control adds one entry, so the XML lists every matched control even when its
   ''' value is empty.
   ''' </summary>
   Public Function GetStringFromControlState(control As Control) As String

      Dim All_list = GetAllControlFromForm(control)

      Dim listState As New List(Of StateControl)

      For Each ctrl_selected In All_list
         Dim state As New StateControl()

         ' Select Case True runs the first branch whose TypeOf test holds.
         Select Case True
            Case TypeOf ctrl_selected Is TextBox
               state.ControlType = ControlType.TEXTBOX
               state.Name = ctrl_selected.Name
               state.Data = ctrl_selected.Text

            Case TypeOf ctrl_selected Is RadioButton
               state.ControlType = ControlType.RADIOBUTTON
               state.Name = ctrl_selected.Name
               state.Data = DirectCast(ctrl_selected, RadioButton).Checked

            Case TypeOf ctrl_selected Is CheckBox
               state.ControlType = ControlType.CHECKBOX
               state.Name = ctrl_selected.Name
               state.Data = DirectCast(ctrl_selected, CheckBox).Checked

            Case TypeOf ctrl_selected Is ListBox
               state.ControlType = ControlType.LISTBOX
               state.Name = ctrl_selected.Name

               ' Each item is written through ToString and ends with a line break, so items 1 and
               ' 2 give 1, newline, 2, newline.
               Dim sb As New System.Text.StringBuilder()
               For Each item In DirectCast(ctrl_selected, ListBox).Items
                  sb.AppendLine(item.ToString())
               Next
               state.Data = sb.ToString()

            ' Only the displayed text is kept, not the item list, so a restore sets Text against
            ' whatever items the combo box already has.
            Case TypeOf ctrl_selected Is ComboBox
               state.ControlType = ControlType.COMBOBOX
               state.Name = ctrl_selected.Name
               state.Data = ctrl_selected.Text

            Case TypeOf ctrl_selected Is ListView
               state.ControlType = ControlType.LISTVIEW
               state.Name = ctrl_selected.Name

               Dim sb As New System.Text.StringBuilder()

               ' Each row writes every subitem followed by a tab and then a CRLF. SubItems starts
               ' with the item's own text, so a row A with subitem B becomes A, tab, B, tab, CRLF.
               For Each item As ListViewItem In DirectCast(ctrl_selected, ListView).Items
                  ' sub items
                  For Each sub_item As ListViewItem.ListViewSubItem In item.SubItems
                     sb.Append(sub_item.Text)
                     sb.Append(vbTab)
                  Next

                  ' 👉 1 item per line
                  sb.Append(vbCrLf)
               Next

               state.Data = sb.ToString()

         End Select

         listState.Add(state)
      Next

      Return SerializeObjectToXmlString(listState)
   End Function

   ''' <summary>
   ''' Each saved entry is handled in its own Try. A name that is not found is skipped silently,
   ''' while a type mismatch or a null Data value is only logged, so the other controls still
   ''' restore.
   ''' </summary>
   Public Sub RestoreSettingsToForm(form As Control, data As List(Of StateControl))

      For Each item In data
         Try
            Select Case item.ControlType

               Case ControlType.TEXTBOX
                  ' Find with True searches nested containers and the first control with that name
                  ' is used; DirectCast throws if that control is not a TextBox.
                  Dim tb = DirectCast(form.Controls.Find(item.Name, True).FirstOrDefault(), TextBox)
                  If tb IsNot Nothing Then
                     tb.Text = item.Data.ToString()
                  End If

               Case ControlType.RADIOBUTTON
                  Dim rb = DirectCast(form.Controls.Find(item.Name, True).FirstOrDefault(), RadioButton)
                  If rb IsNot Nothing Then
                     ' Convert.ToBoolean accepts the deserialized Boolean as well as a True or
                     ' False string.
                     rb.Checked = Convert.ToBoolean(item.Data)
                  End If

               Case ControlType.CHECKBOX
                  Dim chk = DirectCast(form.Controls.Find(item.Name, True).FirstOrDefault(), CheckBox)
                  If chk IsNot Nothing Then
                     chk.Checked = Convert.ToBoolean(item.Data)
                  End If

               Case ControlType.COMBOBOX
                  Dim cb = DirectCast(form.Controls.Find(item.Name, True).FirstOrDefault(), ComboBox)
                  If cb IsNot Nothing Then
                     cb.Text = item.Data.ToString()
                  End If

               Case ControlType.LISTBOX
                  Dim lstBox = DirectCast(form.Controls.Find(item.Name, True).FirstOrDefault(), ListBox)
                  If lstBox IsNot Nothing Then
                     lstBox.Items.Clear()

                     ' Splitting on LF with empty entries removed drops blank lines, so items
                     ' whose text was empty do not come back.
                     Dim lines = item.Data.ToString().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
                     For Each line In lines
                        lstBox.Items.Add(line)
                     Next
                  End If

               Case ControlType.LISTVIEW
                  Dim ls = DirectCast(form.Controls.Find(item.Name, True).FirstOrDefault(), ListView)
                  If ls IsNot Nothing Then
                     ls.Items.Clear()

                     ' Data is an Object, so Split is late bound here and needs Data to hold a
                     ' String at run time.
                     Dim data_listview As String() = item.Data.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
                     For Each line In data_listview
                        ' TrimEnd drops the CR left over from splitting CRLF-ended rows on LF.
                        Dim cells = line.TrimEnd(ChrW(13)).Split(vbTab)

                        ' The first cell becomes the item text and the rest become subitems,
                        ' matching the saved layout; the last, after the closing tab, is empty.
                        Dim lvItem As New ListViewItem(cells(0))

                        ' For A, tab, B, tab, the cells are A, B and an empty string, so Length is
                        ' 3 and only index 1 is added; a row of just A and a tab adds no subitems.
                        For i = 1 To cells.Length - 2
                           lvItem.SubItems.Add(cells(i))
                        Next

                        ls.Items.Add(lvItem)
                     Next
                  End If

            End Select

         Catch ex As Exception
            Debug.WriteLine("Không restore được control: " & item.Name & " - " & ex.Message)
         End Try
      Next
   End Sub

   ''' <summary>
   ''' Returns the folder of the running assembly and adds a trailing backslash only when it is
   ''' missing, because a drive root such as C:\ already ends with one.
   ''' </summary>
   Public Function Return_App_Path() As String
      Dim Result As String
      Result = System.Reflection.Assembly.GetExecutingAssembly().Location
      Result = Path.GetDirectoryName(Result)
      If Right(Result, 1) <> "\" Then Result = Result & "\"
      Return Result
   End Function

   ''' <summary>
   ''' Offsets from the character code of A or a: 0 gives A, 2 gives C, and 1 with isCaps False
   ''' gives b. There is no range check, so 26 gives [ and negative numbers give characters before
   ''' A.
   ''' </summary>
   Public Function ToABCD(number As Integer, Optional isCaps As Boolean = True) As String
      Return ChrW((If(isCaps, Asc("A"), Asc("a")) + number)).ToString()
   End Function

End Module
