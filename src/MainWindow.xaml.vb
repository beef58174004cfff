' A ribbon notepad in which every ribbon button and toggle acts on one editor, RichTextBox1,
' changing its text, alignment, font, colours, flow direction and print output. Settings live in
' the registry, in an Easypad key under the current user's Software key. Activated creates that
' key and reads spacing, Start-menu visibility, ribbon flow, spell check and ribbon theme back
' into the ribbon controls. The Checked and Unchecked handlers of those controls write the values
' again, and Closing writes the spacing. TextBox1 carries the chosen path from the open and save
' dialogs to the file calls, which read and write plain text only. One PrintDialog, Print1, is
' shared by page setup, printing and preview, and the last two paginate a copy of the document
' built by PrintedText.
Imports System.Windows.Input
Imports Microsoft.Win32
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.IO
Imports System

''' <summary>
''' Interaction logic for MainWindow.xaml
''' </summary>
Partial Public Class MainWindow
    Inherits System.Windows.Controls.Ribbon.RibbonWindow

    ''' <summary>
    ''' The DLL is loaded only when this function is first called, which lets IsGlassEnabled check
    ''' the OS version before touching it. The Boolean is marshaled as a 4-byte Win32 BOOL, and the
    ''' Integer returned is an HRESULT.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("dwmapi.dll")> _
    Private Shared Function DwmIsCompositionEnabled( _
    <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Bool)> _
    ByRef pfEnabled As Boolean) As Integer
    End Function

    ' From dwmapi.h
    <System.Runtime.InteropServices.DllImport("dwmapi.dll")> _
    Private Shared Function DwmExtendFrameIntoClientArea(ByVal hwnd As IntPtr, ByRef pMarInset As MARGINS) As Integer
    End Function

    ' Needed to extend the glass frame 
    ' from dwmapi.h
    Private Structure MARGINS
        Public cxLeftWidth As Int32
        Public cyTopHeight As Int32
        Public cyBottomHeight As Int32
    End Structure

    Private mExtendedFrameMargins As MARGINS
    ''' <summary>
    ''' One dialog instance is kept for the life of the window. The printer and paper chosen in
    ''' PageSetup_Click or Print_Click stay in it, and PrintedText reads its PrintableAreaWidth and
    ''' PrintableAreaHeight from those choices.
    ''' </summary>
    Private Print1 As New PrintDialog
    Private JumpList1 As System.Windows.Shell.JumpList
    Dim _icon As Boolean
    Public cxRightWidth As Int32

    Private Sub ChooseFont_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

    End Sub
    ''' <summary>
    ''' The editing buttons hand off to RichTextBox1's built-in commands, which act on its current
    ''' selection and its own undo stack. Cut, Copy and Paste go through the system clipboard.
    ''' </summary>
    Private Sub Cut_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Cut.Click
        RichTextBox1.Cut()
    End Sub
    Private Sub Paste_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Paste.Click
        RichTextBox1.Paste()

    End Sub
    Private Sub Undo_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Undo.Click
        RichTextBox1.Undo()
    End Sub
    Private Sub Copy_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Copy.Click
        RichTextBox1.Copy()
    End Sub
    Private Sub Redo_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Redo.Click
        RichTextBox1.Redo()

    End Sub
    Private Sub SelectAll_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles SelectAll.Click
        RichTextBox1.SelectAll()
    End Sub

    ''' <summary>
    ''' Bold, Italic, font size, font family and text colour are set on the RichTextBox1 control
    ''' rather than on the selection. They change all text that has no value of its own, and the
    ''' matching Unchecked handlers set the Normal value back.
    ''' </summary>
    Private Sub Bold_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Bold.Checked
        RichTextBox1.FontWeight = FontWeights.Bold
    End Sub
    Private Sub Italic_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Italic.Checked
        RichTextBox1.FontStyle = FontStyles.Italic

    End Sub

    ''' <summary>
    ''' Activated runs every time the window becomes active, including after a dialog, message box
    ''' or preview window closes, so all of these reads and assignments run again each time. The
    ''' single On Error Resume Next covers the whole procedure, so a failed registry open or a
    ''' failed conversion skips only its own statement.
    ''' </summary>
    Private Sub MainWindow_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        On Error Resume Next
        ' On a first run the Easypad key does not exist until the CreateSubKey call further down,
        ' so this read raises and is skipped; Spacing then keeps its empty XAML text. Once Spacing
        ' holds a value, later activations keep it, so a change the user made is not reverted.
        If Spacing.Text = "" Then Spacing.Text = My.Computer.Registry.CurrentUser.OpenSubKey("Software", True).OpenSubKey("Cyratra Prinevex", True).OpenSubKey("Easypad", True).GetValue("Spacing", "1")
        RichTextBox1.Document.LineHeight = Spacing.Text

        ' Both assignments repeat on every activation. The combo shows "Calibri" again even after
        ' another family was picked, while RichTextBox1 keeps the family applied in
        ' fontComboSlow_DropDownClosed.
        fontComboSlow.ItemsSource = Fonts.SystemFontFamilies
        fontComboSlow.Text = "Calibri"
        On Error Resume Next
        ' CreateSubKey opens the key when it already exists, so repeated activations create
        ' nothing new. The returned key is not kept, and every later read or write opens the whole
        ' chain of keys again.
        My.Computer.Registry.CurrentUser.OpenSubKey("Software", True).CreateSubKey("Cyratra Prinevex").CreateSubKey("Easypad")

        On Error Resume Next
        ' Values are stored as strings such as "1". VB compares the object returned by GetValue
        ' with the number 1 after a numeric conversion, and a missing value yields "0", which
        ' leaves the box unchecked. Setting IsChecked raises Checked or Unchecked only when the
        ' state changes, and those handlers write the same value back.
        If My.Computer.Registry.CurrentUser.OpenSubKey("Software", True).OpenSubKey("Cyratra Prinevex", True).OpenSubKey("Easypad", True).GetValue("Start", "0") = 1 Then
            ShowStart.IsChecked = True

        Else
            ShowStart.IsChecked = False
        End If

        On Error Resume Next
        ' Same pattern as the Start value: "1" checks the box, and anything else or a missing
        ' value unchecks it. RighttoLeftFlow_Checked and RighttoLeftFlow_Unchecked then apply the
        ' flow direction to the ribbon groups.
        If My.Computer.Registry.CurrentUser.OpenSubKey("Software", True).OpenSubKey("Cyratra Prinevex", True).OpenSubKey("Easypad", True).GetValue("Right Ribbon", "0") = 1 Then
            RighttoLeftFlow.IsChecked = True
        Else
            RighttoLeftFlow.IsChecked = False
        End If
        ' This only turns spell checking on, and there is no Else branch. A stored "0" leaves the
        ' box at whatever state it already has, which is its XAML default on the first activation.
        If My.Computer.Registry.CurrentUser.OpenSubKey("Software", True).OpenSubKey("Cyratra Prinevex", True).OpenSubKey("Easypad", True).GetValue("Spell Check", "0") = 1 Then
            SpellCheck.IsChecked = True
        End If
        ' Each theme test reads the value again, and at most one stored string can match. When
        ' DefaultRibbon_Checked has deleted the value, the default "0" matches none and the XAML
        ' colours remain. For example, a stored "Coral" passes only the Coral test: the ribbon
        ' turns coral and Coral2 is checked. Coral2_Checked then also paints the window coral and
        ' writes "Coral" back. The strings here must match the ones written by the theme handlers;
        ' note that Aquamarine2 stores "Aqua".
        If My.Computer.Registry.CurrentUser.OpenSubKey("Software", True).OpenSubKey("Cyratra Prinevex", True).OpenSubKey("Easypad", True).GetValue("Ribbon Theme", "0") = "Aqua" Then
            Ribbon.Background = Brushes.Aquamarine
            Aquamarine2.IsChecked = True

        End If

        If My.Computer.Registry.CurrentUser.OpenSubKey("Software", True).OpenSubKey("Cyratra Prinevex", True).OpenSubKey("Easypad", True).GetValue("Ribbon Theme", "0") = "Beige" Then
            Ribbon.Background = Brushes.Beige
            Beige2.IsChecked = True

        End If
        If My.Computer.Registry.CurrentUser.OpenSubKey("Software", True).OpenSubKey("Cyratra Prinevex", True).OpenSubKey("Easypad", True).GetValue("Ribbon Theme", "0") = "Fuchsia" Then
            Ribbon.Background = Brushes.Fuchsia
            Fuchsia2.IsChecked = True

        End If
        If My.Computer.Registry.CurrentUser.OpenSubKey("Software", True).OpenSubKey("Cyratra Prinevex", True).OpenSubKey("Easypad", True).GetValue("Ribbon Theme", "0") = "Blue" Then
            Ribbon.Background = Brushes.Blue
            Blue2.IsChecked = True

        End If
        If My.Computer.Registry.CurrentUser.OpenSubKey("Software", True).OpenSubKey("Cyratra Prinevex", True).OpenSubKey("Easypad", True).GetValue("Ribbon Theme", "0") = "BlueViolet" Then
            Ribbon.Background = Brushes.BlueViolet
            Blueviol.IsChecked = True

        End If
        If My.Computer.Registry.CurrentUser.OpenSubKey("Software", True).OpenSubKey("Cyratra Prinevex", True).OpenSubKey("Easypad", True).GetValue("Ribbon Theme", "0") = "Coral" Then
            Ribbon.Background = Brushes.Coral

            Coral2.IsChecked = True
        End If
        If My.Computer.Registry.CurrentUser.OpenSubKey("Software", True).OpenSubKey("Cyratra Prinevex", True).OpenSubKey("Easypad", True).GetValue("Ribbon Theme", "0") = "Orange" Then
            Ribbon.Background = Brushes.Orange
            Orange1.IsChecked = True

        End If
        If My.Computer.Registry.CurrentUser.OpenSubKey("Software", True).OpenSubKey("Cyratra Prinevex", True).OpenSubKey("Easypad", True).GetValue("Ribbon Theme", "0") = "Pink" Then
            Ribbon.Background = Brushes.Pink
            Pink1.IsChecked = True

        End If
        If My.Computer.Registry.CurrentUser.OpenSubKey("Software", True).OpenSubKey("Cyratra Prinevex", True).OpenSubKey("Easypad", True).GetValue("Ribbon Theme", "0") = "Violet" Then
            Ribbon.Background = Brushes.Violet
            violet1.IsChecked = True

        End If


    End Sub

    Private Sub MainWindow_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        My.Computer.Registry.CurrentUser.OpenSubKey("Software", True).OpenSubKey("Cyratra Prinevex", True).OpenSubKey("Easypad", True).SetValue("Spacing", Spacing.Text, Microsoft.Win32.RegistryValueKind.String)
    End Sub

    ''' <summary>
    ''' The string "15" is converted to a font size of 15.0. These are control-level defaults that
    ''' the font handlers later replace.
    ''' </summary>
    Private Sub RibbonWindow_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        RichTextBox1.VerticalScrollBarVisibility = ScrollBarVisibility.Auto
        RichTextBox1.FontFamily = New FontFamily("Calibri")
        RichTextBox1.FontSize = "15"

    End Sub
    Private Sub Save_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Save.Click
        Dim sd As New Microsoft.Win32.SaveFileDialog
        Dim fs As FileStream
        Dim r As Documents.TextRange
        sd.FileName = ""
        sd.DefaultExt = ".text"

        ' The chosen filter only supplies the extension. The content is always written as plain
        ' text, so a name ending in .rtf still gets unformatted text.
        sd.Filter = "Text Document|*.txt|Rich Text Format Document|*.rtf|CS File|*.cs|Visual Basic Project File|*.vbproj|Visual Basic File|*.vb|XML Files|*.xml|XAML File|*.xaml|Hyper Text Markup Language|*.html|PHP File|*.php|Javascript Files|*.js|Java File|*.java|C# Files|*.cs|C/C++|*.c;*.h|ASP Files|*.asp|Visual Basic Res File|*.resx|All Files|*.*"

        ' If the dialog is cancelled, nothing is written. Under On Error Resume Next, a failing
        ' File.Create or Save is skipped, and the error left in Err is reported at the end.
        If sd.ShowDialog() = True Then

            ' TextBox1 holds the current path. The open handlers write it too, and the file calls
            ' below read the path from it, not from the dialog.
            TextBox1.Text = sd.FileName
        Else
            Exit Sub
        End If

        On Error Resume Next
        ' If creation fails, fs stays Nothing. The Save and Close calls on it then raise as well
        ' and are skipped, and the message below is shown.
        fs = IO.File.Create(TextBox1.Text)

        On Error Resume Next
        r = New System.Windows.Documents.TextRange(RichTextBox1.Document.ContentStart, RichTextBox1.Document.ContentEnd)
        ' The Windows Forms constant is the string "Text", the same name as the WPF data format,
        ' so TextRange writes the document's characters without formatting.
        r.Save(fs, System.Windows.Forms.DataFormats.Text)

        fs.Close()
        fs.Dispose()
        ' Err still holds the most recent error raised since On Error Resume Next, so a failure at
        ' any step from File.Create on leads here. A file that was created before a later step
        ' failed stays on disk, empty or partly written.
        If Err.Number <> 0 Then
            MsgBox("The file could not be saved.")
        End If

    End Sub

    Private Sub Ribbon_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles Ribbon.SelectionChanged

    End Sub
    ''' <summary>
    ''' Open_Click and MenuOpen_Click do the same work with separate copies of the code, so a change
    ''' to one must be made in the other.
    ''' </summary>
    Private Sub Open_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Open.Click
        Dim sdr As New OpenFileDialog
        Dim fileText As String

        sdr.FileName = ""
        sdr.DefaultExt = ".txt"
        sdr.Filter = "Text Files|*.txt|Rich Text Format Document|*.rtf|CS File|*.cs|Visual Basic Project File|*.vbproj|Visual Basic File|*.vb|XML Files|*.xml|XAML File|*.xaml|Hyper Text Markup Language(HTML)|*.html|PHP File|*.php|Javascript Files|*.js|Java Files|*.java|C# Files|*.cs|C/C++|*.c;*.h|ASP Files|*.asp|Visual Basic Resource File|*.resx|All Files|*.*"

        ' On cancel the path is cleared and the current text is kept. The text is also kept when
        ' the file cannot be read.
        If sdr.ShowDialog() = True Then
            TextBox1.Text = sdr.FileName

        Else
            ' Clearing the path on cancel has no effect on saving, because both save handlers
            ' always ask for a new name.
            TextBox1.Text = ""
            Exit Sub
        End If
        On Error Resume Next
        ' ReadAllText detects the encoding from a byte-order mark and otherwise reads the file as
        ' UTF-8. Every file type, RTF included, arrives as raw characters, with no parsing of
        ' markup.
        fileText = My.Computer.FileSystem.ReadAllText(TextBox1.Text)
        If Err.Number <> 0 Then
            MsgBox("The file could not be opened.")
            Exit Sub
        End If
        ' Clearing and refilling run only after a successful read. The whole file becomes one Run
        ' inside one Paragraph, so any formatting held by earlier runs is gone, and only the
        ' control-level font and colour settings apply to the new text.
        RichTextBox1.Document.Blocks.Clear()
        On Error Resume Next
        RichTextBox1.Document.Blocks.Add(New Documents.Paragraph(New Documents.Run(fileText)))

    End Sub

    Private Sub MainWindow_TouchEnter(ByVal sender As System.Object, ByVal e As System.Windows.Input.TouchEventArgs) Handles Me.TouchEnter
    End Sub

    Private Sub RightAlignment_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RightAlignment.Click
        RichTextBox1.Document.TextAlignment = TextAlignment.Right
    End Sub

    Private Sub MiddleAlignment_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles MiddleAlignment.Click
        RichTextBox1.Document.TextAlignment = TextAlignment.Center

    End Sub

    Private Sub LefttAlignment_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles LefttAlignment.Click
        RichTextBox1.Document.TextAlignment = TextAlignment.Left
    End Sub

    Private Sub Fill_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Fill.Click
        RichTextBox1.Document.TextAlignment = TextAlignment.Justify
    End Sub

    ''' <summary>
    ''' The box holds the placeholder "Font Size" until the pointer first enters it. Clearing the
    ''' placeholder raises TextChanged with an empty string, which fails to convert and leaves the
    ''' size as it was.
    ''' </summary>
    Private Sub fontsize_MouseEnter(ByVal sender As Object, ByVal e As System.Windows.Input.MouseEventArgs) Handles fontsize.MouseEnter
        If fontsize.Text = "Font Size" Then
            fontsize.Text = ""
        End If

    End Sub



    ''' <summary>
    ''' Each keystroke tries the conversion. For example, typing "1" and then "8" gives size 1 and
    ''' then 18, while "abc", "" or a size the property rejects raises and is skipped, so the last
    ''' valid size stays.
    ''' </summary>
    Private Sub fontsize_TextChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.TextChangedEventArgs) Handles fontsize.TextChanged
        On Error Resume Next
        RichTextBox1.FontSize = fontsize.Text
        On Error Resume Next


    End Sub

    ''' <summary>
    ''' Hidden keeps the editor's layout space, so the window does not reflow. HideNote_Unchecked
    ''' makes it visible again.
    ''' </summary>
    Private Sub HideNote_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles HideNote.Checked
        RichTextBox1.Visibility = Visibility.Hidden


    End Sub

    ''' <summary>
    ''' IsReadOnly blocks only user input. The clear buttons and the open handlers still change the
    ''' document, because they edit Blocks directly.
    ''' </summary>
    Private Sub Readon_Checked(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Readon.Checked
        RichTextBox1.IsReadOnly = True


    End Sub


    ''' <summary>
    ''' ClearText_Click and ClearText3_Click both remove every block. The control-level font, colour
    ''' and alignment settings stay on RichTextBox1 for new text.
    ''' </summary>
    Private Sub ClearText_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles ClearText.Click
        RichTextBox1.Document.Blocks.Clear()


    End Sub


    ' is the OS Vista or later, and if glass is enabled?
    Private Function IsGlassEnabled() As Boolean
        ' Desktop composition arrived with major version 6, and returning here avoids calling into
        ' dwmapi.dll on systems that lack it.
        If System.Environment.OSVersion.Version.Major < 6 Then
            Return False
        End If
        Dim enabled As Boolean = False
        ' The HRESULT is ignored. If the call fails, enabled keeps its initial False value, so the
        ' function reports no glass.
        DwmIsCompositionEnabled(enabled)
        Return enabled
    End Function

    ''' <summary>
    ''' A second copy of Open_Click for the application menu, with the same cancel, error and
    ''' replace steps.
    ''' </summary>
    Private Sub MenuOpen_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles MenuOpen.Click
        Dim sdr As New OpenFileDialog
        Dim fileText As String

        sdr.FileName = ""
        sdr.DefaultExt = ".txt"
        sdr.Filter = "Text Document|*.txt|Rich Text Format Document|*.rtf|CS File|*.cs|Visual Basic Project File|*.vbproj|Visual Basic File|*.vb|XML Files|*.xml|XAML File|*.xaml|Hyper Text Markup Language|*.html|PHP File|*.php|Javascript Files|*.js|Java File|*.java|C# Files|*.cs|C/C++|*.c;*.h|ASP Files|*.asp|Visual Basic Res File|*.resx|All Files|*.*"

        If sdr.ShowDialog() = True Then
            TextBox1.Text = sdr.FileName
        Else
            TextBox1.Text = ""
            Exit Sub
        End If
        On Error Resume Next
        fileText = My.Computer.FileSystem.ReadAllText(TextBox1.Text)
        If Err.Number <> 0 Then
            MsgBox("The file could not be opened.")
            Exit Sub
        End If
        RichTextBox1.Document.Blocks.Clear()
        On Error Resume Next
        RichTextBox1.Document.Blocks.Add(New Documents.Paragraph(New Documents.Run(fileText)))

    End Sub

    ''' <summary>
    ''' A second copy of Save_Click for the application menu. It shares TextBox1 and the plain-text
    ''' output, and its Err check works the same way.
    ''' </summary>
    Private Sub MenuSave_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles MenuSave.Click
        Dim sd As New Microsoft.Win32.SaveFileDialog
        Dim fs As FileStream
        Dim r As Documents.TextRange
        sd.FileName = ""
        sd.DefaultExt = ".text"

        sd.Filter = "Text Document|*.txt|Rich Text Format Document|*.rtf|CS File|*.cs|Visual Basic Project File|*.vbproj|Visual Basic File|*.vb|XML Files|*.xml|XAML File|*.xaml|Hyper Text Markup Language|*.html|PHP File|*.php|Javascript Files|*.js|Java File|*.java|C# Files|*.cs|C/C++|*.c;*.h|ASP Files|*.asp|Visual Basic Res File|*.resx|All Files|*.*"

        If sd.ShowDialog() = True Then

            TextBox1.Text = sd.FileName
        Else
            Exit Sub
        End If

        On Error Resume Next
        fs = IO.File.Create(TextBox1.Text)

        On Error Resume Next
        r = New System.Windows.Documents.TextRange(RichTextBox1.Document.ContentStart, RichTextBox1.Document.ContentEnd)
        r.Save(fs, System.Windows.Forms.DataFormats.Text)

        fs.Close()
        fs.Dispose()
        If Err.Number <> 0 Then
            MsgBox("The file could not be saved.")
        End If

    End Sub

    Private Sub ClearText3_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles ClearText3.Click
        RichTextBox1.Document.Blocks.Clear()

    End Sub

    ''' <summary>
    ''' End stops the process at once, so Closing and Unloaded handlers do not run and the spacing
    ''' is not written to the registry.
    ''' </summary>
    Private Sub Exit_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles [Exit].Click
        End
    End Sub

    ''' <summary>
    ''' About_Click and Aboutus_Click show the same text, and each vbCr starts a new line in the
    ''' message box.
    ''' </summary>
    Private Sub About_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles About.Click
        MsgBox("                                Easypad 3.0 Beta Version" & Microsoft.VisualBasic.vbCr & Microsoft.VisualBasic.vbCr & "Developer Name - Cyratra Prinevex" & Microsoft.VisualBasic.vbCr & "XML Coding - Solvilia Zenrevel" & Microsoft.VisualBasic.vbCr & Microsoft.VisualBasic.vbCr & " Thanks to..." & Microsoft.VisualBasic.vbCr & Microsoft.VisualBasic.vbCr & "1. Alex Tester for founding bugs and other problems" & Microsoft.VisualBasic.vbCr & "2. Tango, pixelfox, pixelowl, Gnome and Iconspedia for icons" & Microsoft.VisualBasic.vbCr & "3. All WinMatrixians for telling their problems" & Microsoft.VisualBasic.vbCr & "4. Microsoft for providing Ribbon (Licensed)")

    End Sub

    Private Sub Aboutus_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Aboutus.Click
        MsgBox("                                Easypad 3.0 Beta Version" & Microsoft.VisualBasic.vbCr & Microsoft.VisualBasic.vbCr & "Developer Name - Cyratra Prinevex" & Microsoft.VisualBasic.vbCr & "XML Coding - Solvilia Zenrevel" & Microsoft.VisualBasic.vbCr & Microsoft.VisualBasic.vbCr & " Thanks to..." & Microsoft.VisualBasic.vbCr & Microsoft.VisualBasic.vbCr & "1. Alex Tester for founding bugs and other problems" & Microsoft.VisualBasic.vbCr & "2. Tango, pixelfox, pixelowl, Gnome and Iconspedia for icons" & Microsoft.VisualBasic.vbCr & "3. All WinMatrixians for telling their problems" & Microsoft.VisualBasic.vbCr & "4. Microsoft for providing Ribbon (Licensed)")

    End Sub

    ''' <summary>
    ''' Process.Start is given an address instead of a program file, so the shell opens it with the
    ''' handler registered for that scheme.
    ''' </summary>
    Private Sub homepage_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles homepage.Click
        Process.Start("http://notes-homepage.example")
    End Sub

    Private Sub MainWindow_Unloaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Unloaded


    End Sub

    ''' <summary>
    ''' Each colour item sets the brush for the whole editor's text. None of these choices is
    ''' written to the registry, so the colour resets on the next run.
    ''' </summary>
    Private Sub Aqua_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Aqua.Checked
        RichTextBox1.Foreground = Brushes.Aqua

    End Sub

    Private Sub Aquamarine_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Aquamarine.Checked
        RichTextBox1.Foreground = Brushes.Aquamarine


    End Sub

    Private Sub Azure_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Azure.Checked
        RichTextBox1.Foreground = Brushes.Azure

    End Sub

    Private Sub Beige_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Beige.Checked
        RichTextBox1.Foreground = Brushes.Beige


    End Sub

    Private Sub Black_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Black.Checked
        RichTextBox1.Foreground = Brushes.Black


    End Sub

    Private Sub Blue_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Blue.Checked
        RichTextBox1.Foreground = Brushes.Blue


    End Sub

    Private Sub BlueViolet_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles BlueViolet.Checked
        RichTextBox1.Foreground = Brushes.BlueViolet


    End Sub

    Private Sub Brown_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Brown.Checked
        RichTextBox1.Foreground = Brushes.Brown


    End Sub

    Private Sub Coral_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Coral.Checked
        RichTextBox1.Foreground = Brushes.Coral


    End Sub

    Private Sub Cyan_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Cyan.Checked
        RichTextBox1.Foreground = Brushes.Cyan

    End Sub

    Private Sub Fuchsia_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Fuchsia.Checked
        RichTextBox1.Foreground = Brushes.Fuchsia

    End Sub

    Private Sub Gold_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Gold.Checked
        RichTextBox1.Foreground = Brushes.Gold


    End Sub

    Private Sub Goldenrod_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Goldenrod.Checked
        RichTextBox1.Foreground = Brushes.Goldenrod


    End Sub

    Private Sub GreenYellow_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles GreenYellow.Checked
        RichTextBox1.Foreground = Brushes.GreenYellow

    End Sub

    Private Sub Hotpink_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Hotpink.Checked
        RichTextBox1.Foreground = Brushes.HotPink


    End Sub

    Private Sub Indigo_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Indigo.Checked
        RichTextBox1.Foreground = Brushes.Indigo


    End Sub

    Private Sub Lime_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Lime.Checked
        RichTextBox1.Foreground = Brushes.Lime


    End Sub

    Private Sub Magneta_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Magneta.Checked
        RichTextBox1.Foreground = Brushes.Magenta


    End Sub

    Private Sub Navy_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Navy.Checked
        RichTextBox1.Foreground = Brushes.Navy

    End Sub

    Private Sub Orange_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Orange.Checked
        RichTextBox1.Foreground = Brushes.Orange

    End Sub

    Private Sub Pink_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Pink.Checked
        RichTextBox1.Foreground = Brushes.Pink


    End Sub

    Private Sub Purple_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Purple.Checked
        RichTextBox1.Foreground = Brushes.Purple


    End Sub

    Private Sub Red_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Red.Checked
        RichTextBox1.Foreground = Brushes.Red


    End Sub

    Private Sub tan_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles tan.Checked
        RichTextBox1.Foreground = Brushes.Tan


    End Sub

    Private Sub teal_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles teal.Checked
        RichTextBox1.Foreground = Brushes.Teal


    End Sub

    Private Sub tomato_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles tomato.Checked
        RichTextBox1.Foreground = Brushes.Tomato


    End Sub

    Private Sub turquoise_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles turquoise.Checked
        RichTextBox1.Foreground = Brushes.Turquoise


    End Sub

    Private Sub violet_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles violet.Checked
        RichTextBox1.Foreground = Brushes.Violet


    End Sub

    Private Sub yellow_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles yellow.Checked
        RichTextBox1.Foreground = Brushes.Yellow


    End Sub

    Private Sub yellowgreen_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles yellowgreen.Checked
        RichTextBox1.Foreground = Brushes.YellowGreen

    End Sub

    Private Sub MenuOpen_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.RoutedPropertyChangedEventArgs(Of Object))

    End Sub

    ''' <summary>
    ''' The ribbon theme handlers paint both the ribbon and the window and store a name that
    ''' Activated tests on the next run. This one stores "Aqua", not "Aquamarine", and changing
    ''' either string alone stops the theme from being restored.
    ''' </summary>
    Private Sub Aquamarine2_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Aquamarine2.Checked
        Ribbon.Background = Brushes.Aquamarine
        Me.Background = Brushes.Aquamarine
        My.Computer.Registry.CurrentUser.OpenSubKey("Software", True).OpenSubKey("Cyratra Prinevex", True).OpenSubKey("Easypad", True).SetValue("Ribbon Theme", "Aqua", Microsoft.Win32.RegistryValueKind.String)
    End Sub


    Private Sub Beige2_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Beige2.Checked
        Ribbon.Background = Brushes.Beige
        Me.Background = Brushes.Beige
        My.Computer.Registry.CurrentUser.OpenSubKey("Software", True).OpenSubKey("Cyratra Prinevex", True).OpenSubKey("Easypad", True).SetValue("Ribbon Theme", "Beige", Microsoft.Win32.RegistryValueKind.String)
    End Sub

    Private Sub Blue2_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Blue2.Checked
        Ribbon.Background = Brushes.Blue
        Me.Background = Brushes.Blue
        My.Computer.Registry.CurrentUser.OpenSubKey("Software", True).OpenSubKey("Cyratra Prinevex", True).OpenSubKey("Easypad", True).SetValue("Ribbon Theme", "Blue", Microsoft.Win32.RegistryValueKind.String)
    End Sub

    Private Sub Blueviol_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Blueviol.Checked
        Ribbon.Background = Brushes.BlueViolet
        Me.Background = Brushes.BlueViolet
        My.Computer.Registry.CurrentUser.OpenSubKey("Software", True).OpenSubKey("Cyratra Prinevex", True).OpenSubKey("Easypad", True).SetValue("Ribbon Theme", "BlueViolet", Microsoft.Win32.RegistryValueKind.String)
    End Sub

    Private Sub Coral2_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Coral2.Checked
        Ribbon.Background = Brushes.Coral
        Me.Background = Brushes.Coral
        My.Computer.Registry.CurrentUser.OpenSubKey("Software", True).OpenSubKey("Cyratra Prinevex", True).OpenSubKey("Easypad", True).SetValue("Ribbon Theme", "Coral", Microsoft.Win32.RegistryValueKind.String)
    End Sub

    Private Sub Fuchsia2_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Fuchsia2.Checked
        Ribbon.Background = Brushes.Fuchsia
        Me.Background = Brushes.Fuchsia
        My.Computer.Registry.CurrentUser.OpenSubKey("Software", True).OpenSubKey("Cyratra Prinevex", True).OpenSubKey("Easypad", True).SetValue("Ribbon Theme", "Fuchsia", Microsoft.Win32.RegistryValueKind.String)
    End Sub

    ''' <summary>
    ''' This undoes HideNote_Checked, bringing the editor and its content back unchanged.
    ''' </summary>
    Private Sub HideNote_Unchecked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles HideNote.Unchecked
        RichTextBox1.Visibility = Visibility.Visible
    End Sub

    Private Sub Readon_Unchecked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Readon.Unchecked
        RichTextBox1.IsReadOnly = False
    End Sub

    Private Sub RighttoLeftFlow_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RighttoLeftFlow.Checked
        HomeTab.FlowDirection = System.Windows.FlowDirection.RightToLeft
        Font.FlowDirection = System.Windows.FlowDirection.RightToLeft
        TextColors.FlowDirection = System.Windows.FlowDirection.RightToLeft
        Options.FlowDirection = System.Windows.FlowDirection.RightToLeft
        My.Computer.Registry.CurrentUser.OpenSubKey("Software", True).OpenSubKey("Cyratra Prinevex", True).OpenSubKey("Easypad", True).SetValue("Right Ribbon", "1", Microsoft.Win32.RegistryValueKind.String)
    End Sub

    Private Sub RighttoLeftFlow_Unchecked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RighttoLeftFlow.Unchecked
        HomeTab.FlowDirection = System.Windows.FlowDirection.LeftToRight
        Font.FlowDirection = System.Windows.FlowDirection.LeftToRight
        TextColors.FlowDirection = System.Windows.FlowDirection.LeftToRight
        Options.FlowDirection = System.Windows.FlowDirection.LeftToRight
        My.Computer.Registry.CurrentUser.OpenSubKey("Software", True).OpenSubKey("Cyratra Prinevex", True).OpenSubKey("Easypad", True).SetValue("Right Ribbon", "0", Microsoft.Win32.RegistryValueKind.String)
    End Sub

    ''' <summary>
    ''' Only the editor's flow direction changes here, and unlike the ribbon direction, this setting
    ''' is not stored.
    ''' </summary>
    Private Sub TextDirection_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles TextDirection.Checked
        RichTextBox1.FlowDirection = System.Windows.FlowDirection.RightToLeft

    End Sub

    Private Sub TextDirection_Unchecked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles TextDirection.Unchecked
        RichTextBox1.FlowDirection = System.Windows.FlowDirection.LeftToRight
    End Sub

    ''' <summary>
    ''' Checked gives a light grey border and unchecked gives black, whatever colour the XAML
    ''' started with.
    ''' </summary>
    Private Sub BorderBrush_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles BorderBrush.Checked
        RichTextBox1.BorderBrush = Brushes.LightGray
    End Sub

    Private Sub BorderBrush_Unchecked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles BorderBrush.Unchecked
        RichTextBox1.BorderBrush = Brushes.Black
    End Sub

    Private Sub SpellCheck_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles SpellCheck.Checked
        RichTextBox1.SpellCheck.IsEnabled = True
        My.Computer.Registry.CurrentUser.OpenSubKey("Software", True).OpenSubKey("Cyratra Prinevex", True).OpenSubKey("Easypad", True).SetValue("Spell Check", "1", Microsoft.Win32.RegistryValueKind.String)
    End Sub

    Private Sub SpellCheck_Unchecked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles SpellCheck.Unchecked
        RichTextBox1.SpellCheck.IsEnabled = False
        My.Computer.Registry.CurrentUser.OpenSubKey("Software", True).OpenSubKey("Cyratra Prinevex", True).OpenSubKey("Easypad", True).SetValue("Spell Check", "0", Microsoft.Win32.RegistryValueKind.String)
    End Sub

    Private Sub Spacing_TextChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.TextChangedEventArgs) Handles Spacing.TextChanged
        On Error Resume Next
        RichTextBox1.Document.LineHeight = Spacing.Text
    End Sub

    Private Sub Orange1_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Orange1.Checked
        Ribbon.Background = Brushes.Orange
        Me.Background = Brushes.Orange
        My.Computer.Registry.CurrentUser.OpenSubKey("Software", True).OpenSubKey("Cyratra Prinevex", True).OpenSubKey("Easypad", True).SetValue("Ribbon Theme", "Orange", Microsoft.Win32.RegistryValueKind.String)
    End Sub

    Private Sub Pink1_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Pink1.Checked
        Ribbon.Background = Brushes.Pink
        Me.Background = Brushes.Pink
        My.Computer.Registry.CurrentUser.OpenSubKey("Software", True).OpenSubKey("Cyratra Prinevex", True).OpenSubKey("Easypad", True).SetValue("Ribbon Theme", "Pink", Microsoft.Win32.RegistryValueKind.String)
    End Sub

    Private Sub violet1_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles violet1.Checked
        Ribbon.Background = Brushes.Violet
        Me.Background = Brushes.Violet
        My.Computer.Registry.CurrentUser.OpenSubKey("Software", True).OpenSubKey("Cyratra Prinevex", True).OpenSubKey("Easypad", True).SetValue("Ribbon Theme", "Violet", Microsoft.Win32.RegistryValueKind.String)
    End Sub

    ''' <summary>
    ''' The four progress-state handlers assume the window has a TaskbarItemInfo. When the property
    ''' is Nothing, the assignment raises and the handler has no error handling.
    ''' </summary>
    Private Sub RedButton_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RedButton.Checked
        Me.TaskbarItemInfo.ProgressState = Shell.TaskbarItemProgressState.Error
    End Sub

    Private Sub YellowButton_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles YellowButton.Checked
        Me.TaskbarItemInfo.ProgressState = Shell.TaskbarItemProgressState.Paused
    End Sub

    Private Sub IntermediateButton_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles IntermediateButton.Checked
        Me.TaskbarItemInfo.ProgressState = Shell.TaskbarItemProgressState.Indeterminate
    End Sub

    Private Sub Normal_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Normal.Checked
        Me.TaskbarItemInfo.ProgressState = Shell.TaskbarItemProgressState.Normal
    End Sub

    Private Sub None_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles None.Checked
        Me.TaskbarItemInfo.ProgressState = Shell.TaskbarItemProgressState.None
    End Sub

    Private Sub ShowStart_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles ShowStart.Checked
        Ribbon.ApplicationMenu.Height = "25"
        Ribbon.ApplicationMenu.Width = "46"
        My.Computer.Registry.CurrentUser.OpenSubKey("Software", True).OpenSubKey("Cyratra Prinevex", True).OpenSubKey("Easypad", True).SetValue("Start", "1", Microsoft.Win32.RegistryValueKind.String)
    End Sub

    Private Sub ShowStart_Unchecked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles ShowStart.Unchecked
        Ribbon.ApplicationMenu.Height = "0"
        Ribbon.ApplicationMenu.Width = "0"
        My.Computer.Registry.CurrentUser.OpenSubKey("Software", True).OpenSubKey("Cyratra Prinevex", True).OpenSubKey("Easypad", True).SetValue("Start", "0", Microsoft.Win32.RegistryValueKind.String)

    End Sub

    ''' <summary>
    ''' SelectionBrush only colours the highlight drawn over selected text. The text's own colour
    ''' and content do not change.
    ''' </summary>
    Private Sub Blue1_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Blue1.Checked
        RichTextBox1.SelectionBrush = Brushes.Blue
    End Sub


    Private Sub Red1_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Red1.Checked
        RichTextBox1.SelectionBrush = Brushes.Red
    End Sub

    Private Sub Green1_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Green1.Checked
        RichTextBox1.SelectionBrush = Brushes.Green
    End Sub

    Private Sub Yellow1_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Yellow1.Checked
        RichTextBox1.SelectionBrush = Brushes.Yellow
    End Sub

    Private Sub Gold1_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Gold1.Checked
        RichTextBox1.SelectionBrush = Brushes.Gold
    End Sub

    Private Sub Orange2_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Orange2.Checked
        RichTextBox1.SelectionBrush = Brushes.Orange
    End Sub

    Private Sub RichTextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.TextChangedEventArgs) Handles RichTextBox1.TextChanged

    End Sub

    ''' <summary>
    ''' DeleteValue with False does not raise when the value is already missing. The current colours
    ''' stay until a restart, because Activated then matches no theme. Only violet1 is unchecked
    ''' here.
    ''' </summary>
    Private Sub DefaultRibbon_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles DefaultRibbon.Checked
        My.Computer.Registry.CurrentUser.OpenSubKey("Software", True).OpenSubKey("Cyratra Prinevex", True).OpenSubKey("Easypad", True).DeleteValue("Ribbon Theme", False)
        MsgBox("Restart this app to take effect", MsgBoxStyle.Information, "")
        violet1.IsChecked = False

    End Sub

    ''' <summary>
    ''' SelectedItem is a FontFamily from SystemFontFamilies, assigned as an Object. If the
    ''' assignment fails, for instance with nothing selected, it is skipped and the font stays.
    ''' </summary>
    Private Sub fontComboSlow_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fontComboSlow.DropDownClosed
        On Error Resume Next
        RichTextBox1.FontFamily = fontComboSlow.SelectedItem
    End Sub

    Private Sub Italic_Unchecked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Italic.Unchecked
        RichTextBox1.FontStyle = FontStyles.Normal
    End Sub

    Private Sub Bold_Unchecked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Bold.Unchecked
        RichTextBox1.FontWeight = FontWeights.Normal
    End Sub

    ''' <summary>
    ''' A copy of all the text of RichTextBox1, with its formatting, laid out in pages of the size
    ''' that Print1 holds, so Print_Click prints what PrintPreview_Click shows and RichTextBox1 is
    ''' left as it was.
    ''' </summary>
    Private Function PrintedText() As Documents.FlowDocument
        Dim doc As New Documents.FlowDocument
        Dim ms As New MemoryStream
        Dim r As New Documents.TextRange(RichTextBox1.Document.ContentStart, RichTextBox1.Document.ContentEnd)
        ' XAML keeps the per-run formatting inside the document, which plain text would lose.
        r.Save(ms, DataFormats.Xaml)
        ' Save leaves the stream at its end. Without rewinding, Load would read nothing and the
        ' copy would be empty.
        ms.Position = 0
        r = New Documents.TextRange(doc.ContentStart, doc.ContentEnd)
        r.Load(ms, DataFormats.Xaml)
        ' The page size follows the printer and paper last chosen in Print1, so it is read again
        ' on every call and reflects any change made in page setup.
        doc.PageWidth = Print1.PrintableAreaWidth
        doc.PageHeight = Print1.PrintableAreaHeight
        ' One column across the page, as in the window.
        doc.ColumnWidth = doc.PageWidth
        Return doc
    End Function

    Private Sub Print_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Print.Click
        If Print1.ShowDialog() = True Then
            ' The cast gives access to the FlowDocument's paginator. The window Title becomes the
            ' print job's description, and cancelling the dialog prints nothing.
            Print1.PrintDocument(CType(PrintedText(), Documents.IDocumentPaginatorSource).DocumentPaginator, Title)
        End If
    End Sub

    Private Sub PrintPreview_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles PrintPreview.Click
        Dim preview As New Window
        preview.Title = "Print Preview"
        ' Each click opens a new modeless window with its own copy of the document. Later edits in
        ' the editor do not reach a preview that is already open.
        preview.Content = New FlowDocumentPageViewer With {.Document = PrintedText()}
        preview.Show()
    End Sub

    ''' <summary>
    ''' Print1 keeps the printer, paper and orientation chosen here for the next print.
    ''' </summary>
    Private Sub PageSetup_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles PageSetup.Click
        ' The dialog result is not checked. Cancelling leaves Print1 with its earlier choices.
        Print1.ShowDialog()
    End Sub

End Class
