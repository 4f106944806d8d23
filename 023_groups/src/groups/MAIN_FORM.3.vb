' Checks whether the program may run under a license stored in a user folder, and loads named
' groups of lines from a file beside the active document. get_license reads a license line and
' builds a LicenseChecker from it. It then checks a SHA-512 hash of a machine token against the
' license's secret, and reports status, limit or success through dialogs or a launched process
' before returning a flag. load_groups parses section markers line by line into
' MaskEngineLauncher's shared PendingText, ScratchText and SectionMap, then fills the group combo
' from the map's keys.
Imports System.Security.Cryptography
Imports App.Resources

Namespace groups
    Partial Class Main_Form
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Each branch below shows at most one dialog or starts one process and sets authorized
        ''' from a Constants flag, so the return value always comes from one of those flags.
        ''' </summary>
        Public Function get_license() As Boolean
            Dim hash As String = ""
            Dim authorized As Boolean
            ' sslKey is used only as the second argument to the LicenseChecker constructor.
            Dim sslKey As String = ResourceStrings.GetString(2095)
            Dim license_file, temp_license, license, secret, computerId As String
            Dim item As Byte
            Dim sha512 As SHA512CryptoServiceProvider = Sentinel59.Invoke()
            Dim value As ArrayList = ArrayListFactory.Invoke()
            license = ""
            ' The file name is a resource string appended to a special-folder path; when the file
            ' is absent, license stays the empty string and reaches the first PromptDialog check
            ' as such.
            license_file = StringConcat.Invoke(FolderLocator.Invoke(CType(Constants.GetInt(656), Environment.SpecialFolder)), ResourceStrings.GetString(3153))
            Dim ix As Integer
            Dim crypted As LicenseChecker
            If FileExistence.Invoke(license_file) Then
                ' Lines are read only when both the license file and this companion path exist.
                temp_license = StringConcat.Invoke(license_file, ResourceStrings.GetString(3172))
                If PathExistence.Invoke(temp_license) Then

                    value = MaskEngineLauncher.ReadLinesToList(temp_license)

                    Dim current_offset As Integer = Sentinel55.Call(value) - Constants.GetInt(660)
                    ' The loop has no early exit, so when several lines match the pattern, the
                    ' last one overwrites license.
                    For ix = Constants.GetInt(664) To current_offset Step Constants.GetInt(688)
                        If LikeMatcher.Invoke(Sentinel13.Invoke(ListAccess.Call(value, ix)), ResourceStrings.GetString(3215), CType(Constants.GetInt(668), CompareMethod)) = Constants.GetInt(672) Then
                            ' The line is split on a resource delimiter with a count limit from
                            ' Constants, and one indexed field becomes the license text.
                            license = TextSplitter.Invoke(Sentinel13.Invoke(ListAccess.Call(value, ix)), ResourceStrings.GetString(3234), Constants.GetInt(676), CType(Constants.GetInt(680), CompareMethod))(Constants.GetInt(684))
                        End If
                    Next
                End If
            End If

            ' This check on license decides whether the LicenseChecker path runs at all; on the
            ' first outcome only a message is shown.
            If PromptDialog.Invoke(license, "", Constants.GetInt(692) <> 0) = 0 Then
                Dim answer As MsgBoxResult = MessageDisplay.Invoke(ResourceStrings.GetString(3237), CType(Constants.GetInt(696), MsgBoxStyle), ObjectHolder.Value)
                authorized = Constants.GetInt(700) <> 0
            Else
                ' LicenseChecker is built only here, and its Secret, Status, CheckLimit and
                ' Expiration drive every later branch.
                crypted = New LicenseChecker(license, sslKey)
                Dim byteHash As Byte()
                Dim index As Integer
                If PromptDialog.Invoke(crypted.Secret, "", Constants.GetInt(704) <> 0) <> 0 Then
                    secret = crypted.Secret
                    ' computerId is both hashed here and passed to the launched process below, so
                    ' both uses see the same value.
                    computerId = RandomTokenSource.Invoke()
                    ' The bytes come from encoding computerId with the encoder from
                    ' EncodingFactory; a SHA-512 digest is 64 bytes long.
                    byteHash = Sentinel65.Call(sha512, ByteEncoder.Call(EncodingFactory.Invoke(), computerId))
                    index = Constants.GetInt(708)
                    ' Each digest byte is formatted with a resource format string and appended in
                    ' byte order; because hash starts empty, the result is just those formatted
                    ' bytes joined.
                    While index < CInt(ByteArrayLength.Length(byteHash))
                        item = byteHash(index)
                        hash = StringConcat.Invoke(hash, ByteFormatter.Invoke(item, ResourceStrings.GetString(3441)))
                        index += Constants.GetInt(712)
                    End While

                    ' verify this computer is authorized to use this license number
                    If PromptDialog.Invoke(hash, secret, Constants.GetInt(716) <> 0) = 0 Then
                        ' The order matters: a nonzero status is reported before the usage limit
                        ' is consulted, and CheckLimit runs only when the status is zero.
                        Dim status As LicenseStatus = crypted.Status
                        If CInt(status) <> 0 Then
                            ' One status value gets its own message, and every other nonzero
                            ' status shares a second message; both use the same caption resource.
                            If CInt(status) = Constants.GetInt(744) Then
                                Dim result As DialogResult = DialogPresenter.Invoke(Me, ResourceStrings.GetString(3611), ResourceStrings.GetString(3519), CType(Constants.GetInt(748), MessageBoxButtons), CType(Constants.GetInt(752), MessageBoxIcon))
                                authorized = Constants.GetInt(756) <> 0
                            Else
                                Dim result As DialogResult = DialogPresenter.Invoke(Me, ResourceStrings.GetString(3662), ResourceStrings.GetString(3519), CType(Constants.GetInt(760), MessageBoxButtons), CType(Constants.GetInt(764), MessageBoxIcon))
                                authorized = Constants.GetInt(768) <> 0
                            End If
                        ElseIf Not crypted.CheckLimit(Constants.GetInt(772)) Then
                            ' This branch is reached when the status is zero but CheckLimit
                            ' returns false for the Constants argument.
                            Dim result As DialogResult = DialogPresenter.Invoke(Me, ResourceStrings.GetString(3715), ResourceStrings.GetString(3519), CType(Constants.GetInt(776), MessageBoxButtons), CType(Constants.GetInt(780), MessageBoxIcon))
                            authorized = Constants.GetInt(784) <> 0
                        Else
                            ' The array size and each index come from Constants; the slots
                            ' receive, in this order, the user identity, a resource text,
                            ' computerId, another resource text and the formatted expiration date,
                            ' and they are then joined into one argument string.
                            Dim parts As String() = StringArrayFactory.Create(Constants.GetInt(788))
                            parts(Constants.GetInt(792)) = UserIdentity.Call(Me)
                            parts(Constants.GetInt(796)) = ResourceStrings.GetString(3802)
                            parts(Constants.GetInt(800)) = computerId
                            parts(Constants.GetInt(804)) = ResourceStrings.GetString(3839)
                            Dim expiration As Date = crypted.Expiration
                            parts(Constants.GetInt(808)) = DateFormatter.Invoke(expiration, ResourceStrings.GetString(3860))
                            ProcessLauncher.Call(Me, ArgumentJoiner.Invoke(parts))
                            authorized = Constants.GetInt(812) <> 0
                        End If
                    Else
                        ' This branch is reached when the hash check against the license secret
                        ' does not pass.
                        Dim result As DialogResult = DialogPresenter.Invoke(Me, ResourceStrings.GetString(3446), ResourceStrings.GetString(3519), CType(Constants.GetInt(720), MessageBoxButtons), CType(Constants.GetInt(724), MessageBoxIcon))
                        authorized = Constants.GetInt(728) <> 0
                    End If
                Else
                    ' This branch is reached when the check on the LicenseChecker's Secret does
                    ' not pass.
                    Dim result As DialogResult = DialogPresenter.Invoke(Me, ResourceStrings.GetString(3552), ResourceStrings.GetString(3519), CType(Constants.GetInt(732), MessageBoxButtons), CType(Constants.GetInt(736), MessageBoxIcon))
                    authorized = Constants.GetInt(740) <> 0
                End If
            End If
            Return authorized

        End Function


        ''' <summary>
        ''' Rebuilds the group map from the groups file next to MaskEngineLauncher.ActiveDocument
        ''' and shows its names in the group combo; the status label and the wait cursor bracket the
        ''' work.
        ''' </summary>
        Public Sub load_groups()

            Dim temp_list As List(Of String) = StringListFactory.Invoke()
            StatusTextSetter.Call(StatusLabelProvider.Call(Me), ResourceStrings.GetString(3881))
            ' WaitCursor.Invoke is called here and again on each exit path, the early return
            ' included.
            WaitCursor.Invoke()
            DebugPrinter.Invoke(StringConcat.Invoke(ResourceStrings.GetString(3922), DirectoryResolver.Call(MaskEngineLauncher.ActiveDocument)))

            ' PendingText is overwritten on every call, even when the file turns out to be
            ' missing.
            MaskEngineLauncher.PendingText = StringConcat.Invoke(DirectoryResolver.Call(MaskEngineLauncher.ActiveDocument), ResourceStrings.GetString(3943))
            ' The early exit leaves SectionMap and the combo items as the previous load left them.
            If Not PathExistence.Invoke(MaskEngineLauncher.PendingText) Then
                StatusTextSetter.Call(StatusLabelProvider.Call(Me), ResourceStrings.GetString(3978))
                WaitCursor.Invoke()
                Exit Sub
            End If

            ' A fresh map is created for each load, so groups from an earlier document do not
            ' survive.
            MaskEngineLauncher.SectionMap = SectionMapFactory.Invoke()
            Dim group_name As String = Nothing
            Dim fields As String()
            Dim lines As ArrayList = MaskEngineLauncher.ReadLinesToList(MaskEngineLauncher.PendingText)
            Dim ix As Integer
            Dim group As KeyValuePair(Of String, List(Of String))

            ' The inner loops move ix past a whole section, so the For loop resumes after the
            ' section's end marker.
            For ix = Constants.GetInt(820) To Sentinel55.Call(lines) - Constants.GetInt(816) Step Constants.GetInt(908)
                If LikeMatcher.Invoke(Sentinel13.Invoke(ListAccess.Call(lines, ix)), ResourceStrings.GetString(3234), CType(Constants.GetInt(824), CompareMethod)) > Constants.GetInt(828) Then
                    fields = TextSplitter.Invoke(Sentinel13.Invoke(ListAccess.Call(lines, ix)), ResourceStrings.GetString(3234), Constants.GetInt(832), CType(Constants.GetInt(836), CompareMethod))
                    ' ScratchText changes only when this field check passes; when several lines
                    ' pass, the last one wins, and otherwise the earlier value stays.
                    If PromptDialog.Invoke(fields(Constants.GetInt(840)), ResourceStrings.GetString(4041), Constants.GetInt(844) <> 0) = 0 Then
                        MaskEngineLauncher.ScratchText = fields(Constants.GetInt(848))
                    End If
                End If

                If LikeMatcher.Invoke(Sentinel13.Invoke(ListAccess.Call(lines, ix)), ResourceStrings.GetString(4088), CType(Constants.GetInt(852), CompareMethod)) > Constants.GetInt(856) Then
                    ' This skips the section-start line itself.
                    ix += Constants.GetInt(860)
                    Do While LikeMatcher.Invoke(Sentinel13.Invoke(ListAccess.Call(lines, ix)), ResourceStrings.GetString(4163), CType(Constants.GetInt(900), CompareMethod)) <= Constants.GetInt(904)
                        If LikeMatcher.Invoke(Sentinel13.Invoke(ListAccess.Call(lines, ix)), ResourceStrings.GetString(4103), CType(Constants.GetInt(864), CompareMethod)) > Constants.GetInt(868) Then
                            ' group_name carries over between sections. A section with no name
                            ' line reuses the previous section's name, or Nothing for the first
                            ' section, and is then not stored.
                            group_name = Sentinel13.Invoke(ListAccess.Call(lines, ix))
                            ' Two resource markers are stripped, and whatever text remains on the
                            ' line becomes the group name.
                            group_name = TextReplacer.Call(group_name, ResourceStrings.GetString(4103), "")
                            group_name = TextReplacer.Call(group_name, ResourceStrings.GetString(4116), "")
                        End If
                        If LikeMatcher.Invoke(Sentinel13.Invoke(ListAccess.Call(lines, ix)), ResourceStrings.GetString(4131), CType(Constants.GetInt(872), CompareMethod)) > Constants.GetInt(876) Then
                            ' A new list is made only for a list block, so a section without one
                            ' stores whatever list temp_list last held, which can be the same list
                            ' object as an earlier group.
                            temp_list = StringListFactory.Invoke()
                            ' This skips the list-start line; each line is tested against the end
                            ' pattern before it is added, so the end line itself is never stored.
                            ix += Constants.GetInt(880)
                            Do While LikeMatcher.Invoke(Sentinel13.Invoke(ListAccess.Call(lines, ix)), ResourceStrings.GetString(4146), CType(Constants.GetInt(888), CompareMethod)) <= Constants.GetInt(892)
                                ListAdder.Call(temp_list, Sentinel13.Invoke(ListAccess.Call(lines, ix)))
                                ix += Constants.GetInt(884)
                            Loop
                        End If
                        ' After a list block, this step moves past the list-end line.
                        ix += Constants.GetInt(896)
                    Loop
                    ' For duplicate names, the first section's list is kept and later sections
                    ' with that name are ignored.
                    If group_name IsNot Nothing AndAlso Not MaskEngineLauncher.SectionMap.ContainsKey(group_name) Then
                        DictionaryAdder.Call(MaskEngineLauncher.SectionMap, group_name, temp_list)
                    End If
                End If
            Next

            ' The items are cleared before the count check, so an empty map leaves the combo
            ' empty, with its selection and enabled state untouched.
            ControlClearer.Call(ControlChildren.Call(GroupComboProvider.Call(Me)))
            Dim enumerator As Dictionary(Of String, List(Of String)).Enumerator = Nothing
            If ElementCounter.Call(MaskEngineLauncher.SectionMap) <> 0 Then
                Try
                    ' Names are added in the dictionary's enumeration order, and the Finally block
                    ' disposes the enumerator even if adding an item throws.
                    enumerator = SectionMapEnumerator.Call(MaskEngineLauncher.SectionMap)
                    While EnumeratorAdvancer.Invoke(enumerator)
                        group = DictionaryCurrent.Invoke(enumerator)
                        group_name = PairKey.Invoke(group)
                        Dim position As Integer = ItemAdder.Call(ControlChildren.Call(GroupComboProvider.Call(Me)), group_name)
                    End While
                Finally
                    enumerator.Dispose()
                End Try
                ' The selection index and the enabled flag come from Constants and are set only
                ' when at least one group was loaded.
                SelectionSetter.Call(GroupComboProvider.Call(Me), Constants.GetInt(912))
                EnabledSetter.Call(GroupComboProvider.Call(Me), Constants.GetInt(916) <> 0)
            End If
            StatusTextSetter.Call(StatusLabelProvider.Call(Me), ResourceStrings.GetString(4180))
            WaitCursor.Invoke()

        End Sub
    End Class
End Namespace
