' The one-line helpers that Main_Form.2, MAIN_FORM.3 and Main_Form.7 call, each doing what its callers
' hand it and take back.
Imports System.Security.Cryptography
Imports groups

Namespace App.Resources
    ' Form and launch
    Module StartupValidator
        Public Function Validate(ByVal form As Main_Form) As Boolean
            Return form.get_license()
        End Function
    End Module
    Module Sentinel11
        Public Sub Execute(ByVal form As Main_Form)
            form.Close()
        End Sub
    End Module
    Module MessageDisplay
        Public Function Show(ByVal text As String, ByVal style As MsgBoxStyle, ByVal title As Object) As MsgBoxResult
            Return MsgBox(text, style, title)
        End Function
        Public Function Invoke(ByVal text As String, ByVal style As MsgBoxStyle, ByVal title As Object) As MsgBoxResult
            Return MsgBox(text, style, title)
        End Function
    End Module
    Module ObjectHolder
        Public Value As Object
    End Module
    Module DialogPresenter
        Public Function Invoke(ByVal owner As IWin32Window, ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
            Return MessageBox.Show(owner, text, caption, buttons, icon)
        End Function
    End Module
    Module ApplicationTerminator
        Public Sub Terminate()
            Application.Exit()
        End Sub
    End Module
    Module FormRefresher
        Public Sub Apply(ByVal form As Main_Form)
            form.Refresh()
        End Sub
        Public Sub Run(ByVal form As Main_Form)
            form.Refresh()
        End Sub
    End Module
    Module StatusLabelProvider
        Public Function GetTarget(ByVal form As Main_Form) As Label
            Return form.lbl_status
        End Function
        Public Function Invoke(ByVal form As Main_Form) As Label
            Return form.lbl_status
        End Function
        Public Function [Call](ByVal form As Main_Form) As Label
            Return form.lbl_status
        End Function
    End Module
    Module StatusTextSetter
        Public Sub SetStatus(ByVal target As Label, ByVal text As String)
            target.Text = text
        End Sub
        Public Sub Invoke(ByVal target As Label, ByVal text As String)
            target.Text = text
        End Sub
        Public Sub [Call](ByVal target As Label, ByVal text As String)
            target.Text = text
        End Sub
    End Module
    Module WaitCursor
        Public Sub Show()
            Application.DoEvents()
        End Sub
        Public Sub Run()
            Application.DoEvents()
        End Sub
        Public Sub Invoke()
            Application.DoEvents()
        End Sub
    End Module
    Module ProgressBarProvider
        Public Function Invoke(ByVal form As Main_Form) As ProgressBar
            Return form.pb_status
        End Function
    End Module
    Module ProgressBinder
        Public Sub Invoke(ByVal bar As ProgressBar, ByVal maximum As Integer)
            bar.Maximum = maximum
        End Sub
    End Module
    Module ProgressSetter
        Public Sub Invoke(ByVal bar As ProgressBar, ByVal value As Integer)
            bar.Value = value
        End Sub
    End Module
    Module PercentConverter
        Public Function Run(ByVal value As Double) As Double
            Return value
        End Function
    End Module
    Module GroupComboProvider
        Public Function [Call](ByVal form As Main_Form) As ComboBox
            Return form.cbo_select_group
        End Function
    End Module
    Module ControlChildren
        Public Function [Call](ByVal combo As ComboBox) As ComboBox.ObjectCollection
            Return combo.Items
        End Function
    End Module
    Module ControlClearer
        Public Sub [Call](ByVal items As ComboBox.ObjectCollection)
            items.Clear()
        End Sub
    End Module
    Module ItemAdder
        Public Function [Call](ByVal items As ComboBox.ObjectCollection, ByVal item As Object) As Integer
            Return items.Add(item)
        End Function
    End Module
    Module SelectionSetter
        Public Sub [Call](ByVal combo As ComboBox, ByVal index As Integer)
            combo.SelectedIndex = index
        End Sub
    End Module
    Module EnabledSetter
        Public Sub [Call](ByVal combo As ComboBox, ByVal enabled As Boolean)
            combo.Enabled = enabled
        End Sub
    End Module
    Module KeepOnTopBox
        Public Function Invoke(ByVal form As Main_Form) As CheckBox
            Return form.chk_keep_on_top
        End Function
    End Module
    Module CheckedReader
        Public Function Invoke(ByVal box As CheckBox) As Boolean
            Return box.Checked
        End Function
    End Module
    Module TopMostSetter
        Public Sub Run(ByVal form As Main_Form, ByVal onTop As Boolean)
            form.TopMost = onTop
        End Sub
    End Module
    ' The state that SaveUserStateOnClosing puts back: nothing held.
    Module MaskEngineHolder
        Public Value As MASKENGINEAUTOMATIONCONTROLLERLib.MaskEngine
    End Module
    Module DefaultLayerSource
        Public Value As MGCPCB.Document
    End Module
    Module DefaultOptionSource
        Public Value As MGCPCB.Application
    End Module

    ' Mask engine and design
    Module ComObjectFactory
        Public Function Create(ByVal progId As String, ByVal server As String) As Object
            Return CreateObject(progId, server)
        End Function
    End Module
    Module MaskEngineConverter
        Public Function ToMaskEngine(ByVal engine As Object) As MASKENGINEAUTOMATIONCONTROLLERLib.MaskEngine
            Return CType(engine, MASKENGINEAUTOMATIONCONTROLLERLib.MaskEngine)
        End Function
    End Module
    Module ResolutionSetter
        Public Sub Apply(ByVal engine As MASKENGINEAUTOMATIONCONTROLLERLib.MaskEngine, ByVal resolution As MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineResolutionUnit)
            engine.Resolution = resolution
        End Sub
    End Module
    Module UnitSetter
        Public Sub Apply(ByVal engine As MASKENGINEAUTOMATIONCONTROLLERLib.MaskEngine, ByVal unit As MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit)
            engine.CurrentUnit = unit
        End Sub
    End Module
    Module DocumentUnitReader
        Public Function GetUnit(ByVal doc As MGCPCB.Document) As MGCPCB.EPcbUnit
            Return doc.CurrentUnit
        End Function
    End Module
    Module VersionFormatter
        Public Function Format(ByVal version As Integer) As String
            Return CStr(version)
        End Function
    End Module
    Module ExceptionFormatter
        Public Function GetMessage(ByVal ex As Exception) As String
            Return ex.Message
        End Function
    End Module
    Module DirectoryResolver
        Public Function [Call](ByVal doc As MGCPCB.Document) As String
            Return doc.Path
        End Function
    End Module
    Module UserLayerLocator
        Public Function Invoke(ByVal doc As MGCPCB.Document, ByVal name As String) As MGCPCB.UserLayer
            Return doc.FindUserLayer(name)
        End Function
    End Module
    Module UserLayerGfxsReader
        Public Function Invoke(ByVal doc As MGCPCB.Document, ByVal selection As MGCPCB.EPcbSelectionType, ByVal layerName As String, ByVal includeComponents As Boolean) As MGCPCB.UserLayerGfxs
            Return doc.UserLayerGfxs(selection, layerName, includeComponents)
        End Function
    End Module
    Module GfxCounter
        Public Function Invoke(ByVal gfxs As MGCPCB.UserLayerGfxs) As Integer
            Return gfxs.Count
        End Function
    End Module
    Module TransactionStarter
        Public Function Invoke(ByVal doc As MGCPCB.Document, ByVal mode As MGCPCB.EPcbDRCMode) As Boolean
            Return doc.TransactionStart(mode)
        End Function
    End Module
    Module TransactionEnder
        Public Sub Invoke(ByVal doc As MGCPCB.Document, ByVal commit As Boolean)
            doc.TransactionEnd(commit)
        End Sub
    End Module
    Module PropertyFinder
        Public Function Invoke(ByVal gfx As MGCPCB.UserLayerGfx, ByVal name As String) As MGCPCB.Property
            Return gfx.FindProperty(name)
        End Function
    End Module
    Module GfxReleaser
        Public Sub Invoke(ByVal gfx As MGCPCB.UserLayerGfx)
            gfx.Delete()
        End Sub
    End Module

    ' Text, lists and files
    Module StringConcat
        Public Function Invoke(ByVal first As String, ByVal second As String) As String
            Return first & second
        End Function
    End Module
    Module FolderLocator
        Public Function Invoke(ByVal folder As Environment.SpecialFolder) As String
            Return Environment.GetFolderPath(folder)
        End Function
    End Module
    Module FileExistence
        Public Function Invoke(ByVal path As String) As Boolean
            Return IO.File.Exists(path) OrElse IO.Directory.Exists(path)
        End Function
    End Module
    Module PathExistence
        Public Function Invoke(ByVal path As String) As Boolean
            Return IO.File.Exists(path)
        End Function
    End Module
    Module ArrayListFactory
        Public Function Invoke() As ArrayList
            Return New ArrayList()
        End Function
    End Module
    Module StringListFactory
        Public Function Invoke() As List(Of String)
            Return New List(Of String)()
        End Function
    End Module
    Module StringArrayFactory
        Public Function Create(ByVal count As Integer) As String()
            Return New String(count - 1) {}
        End Function
    End Module
    Module SectionMapFactory
        Public Function Invoke() As Dictionary(Of String, List(Of String))
            Return New Dictionary(Of String, List(Of String))()
        End Function
    End Module
    Module Sentinel55
        Public Function [Call](ByVal list As ArrayList) As Integer
            Return list.Count
        End Function
    End Module
    Module ListAccess
        Public Function [Call](ByVal list As ArrayList, ByVal index As Integer) As Object
            Return list(index)
        End Function
    End Module
    Module ListAdder
        Public Sub [Call](ByVal list As List(Of String), ByVal item As String)
            list.Add(item)
        End Sub
    End Module
    Module Sentinel13
        Public Function Invoke(ByVal value As Object) As String
            Return CStr(value)
        End Function
    End Module
    Module LikeMatcher
        Public Function Invoke(ByVal text As String, ByVal find As String, ByVal compare As CompareMethod) As Integer
            Return InStr(text, find, compare)
        End Function
    End Module
    Module TextSplitter
        Public Function Invoke(ByVal text As String, ByVal delimiter As String, ByVal limit As Integer, ByVal compare As CompareMethod) As String()
            Return Split(text, delimiter, limit, compare)
        End Function
    End Module
    Module TextReplacer
        Public Function [Call](ByVal text As String, ByVal find As String, ByVal replacement As String) As String
            Return Replace(text, find, replacement)
        End Function
    End Module
    Module PromptDialog
        Public Function Invoke(ByVal first As String, ByVal second As String, ByVal textCompare As Boolean) As Integer
            Return CompilerServices.Operators.CompareString(first, second, textCompare)
        End Function
    End Module
    Module DebugPrinter
        Public Sub Invoke(ByVal text As String)
            Debug.Print(text)
        End Sub
    End Module
    Module DictionaryAdder
        Public Sub [Call](ByVal map As Dictionary(Of String, List(Of String)), ByVal key As String, ByVal value As List(Of String))
            map.Add(key, value)
        End Sub
    End Module
    Module ElementCounter
        Public Function [Call](ByVal map As Dictionary(Of String, List(Of String))) As Integer
            Return map.Count
        End Function
    End Module
    Module SectionMapEnumerator
        Public Function [Call](ByVal map As Dictionary(Of String, List(Of String))) As Dictionary(Of String, List(Of String)).Enumerator
            Return map.GetEnumerator()
        End Function
    End Module
    Module EnumeratorAdvancer
        Public Function Invoke(ByRef enumerator As Dictionary(Of String, List(Of String)).Enumerator) As Boolean
            Return enumerator.MoveNext()
        End Function
    End Module
    Module DictionaryCurrent
        Public Function Invoke(ByRef enumerator As Dictionary(Of String, List(Of String)).Enumerator) As KeyValuePair(Of String, List(Of String))
            Return enumerator.Current
        End Function
    End Module
    Module PairKey
        Public Function Invoke(ByVal pair As KeyValuePair(Of String, List(Of String))) As String
            Return pair.Key
        End Function
    End Module

    ' Licence
    Module Sentinel59
        Public Function Invoke() As SHA512CryptoServiceProvider
            Return New SHA512CryptoServiceProvider()
        End Function
    End Module
    Module Sentinel65
        Public Function [Call](ByVal sha As SHA512CryptoServiceProvider, ByVal data As Byte()) As Byte()
            Return sha.ComputeHash(data)
        End Function
    End Module
    Module EncodingFactory
        Public Function Invoke() As Text.Encoding
            Return Text.Encoding.UTF8
        End Function
    End Module
    Module ByteEncoder
        Public Function [Call](ByVal encoding As Text.Encoding, ByVal text As String) As Byte()
            Return encoding.GetBytes(text)
        End Function
    End Module
    Module ByteArrayLength
        Public Function Length(ByVal data As Byte()) As Integer
            Return data.Length
        End Function
    End Module
    Module ByteFormatter
        Public Function Invoke(ByVal value As Byte, ByVal format As String) As String
            Return value.ToString(format)
        End Function
    End Module
    Module RandomTokenSource
        Public Function Invoke() As String
            Return Environment.MachineName
        End Function
    End Module
    Module UserIdentity
        Public Function [Call](ByVal form As Main_Form) As String
            Return Environment.UserName
        End Function
    End Module
    Module DateFormatter
        Public Function Invoke(ByVal value As Date, ByVal format As String) As String
            Return value.ToString(format)
        End Function
    End Module
    Module ArgumentJoiner
        Public Function Invoke(ByVal parts As String()) As String
            Return String.Concat(parts)
        End Function
    End Module
    Module ProcessLauncher
        Public Sub [Call](ByVal form As Main_Form, ByVal text As String)
            form.Text = text
        End Sub
    End Module
End Namespace
