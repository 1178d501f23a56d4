' Lists the desktop's top-level application windows as clickable thumbnail tiles in a two-column
' grid, and pins the chosen window topmost and brings it to the foreground. Startup reads the
' command line: a lone "FIRSTBOOT" argument exits at once, "instant" with an audio flag pins
' whatever window is in the foreground and exits, and anything else builds the picker through
' GET_ALL_ACTIVE_WINDOWS. Windows are tracked only by their title strings, which each hover and
' click resolves again with FindWindow. Hovering a tile shows a MarkWindow outline over the real
' window, held in the shared MarkWin field until the mouse leaves. Clicking pins the window,
' optionally plays a sound and shuts the application down.
Imports System.Diagnostics
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Threading.Thread
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Interop
Imports System.Media
Imports System.Threading
Imports System.Threading.Tasks
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Threading
Imports System.Windows.Media.Imaging
Imports ScreenLibrary

Partial Public Class MainWindow

    'win32 API STUFF

    Public Const GWL_EXSTYLE As Integer = -20
    ''' <summary>
    ''' These two extended-style bits are tested in ProcessIsActiveWindow, together with whether the
    ''' window has an owner, to decide if it is listed.
    ''' </summary>
    Public Const WS_EX_TOOLWINDOW As Integer = &H80
    Public Const WS_EX_APPWINDOW As Integer = &H40000

    <DllImport("user32.dll")>
    Private Shared Function GetDesktopWindow() As IntPtr
    End Function

    <DllImport("user32.dll")>
    Private Shared Function IsIconic(ByVal hWnd As IntPtr) As Boolean
    End Function

    <DllImport("user32.dll", SetLastError:=True)>
    Friend Shared Function PrintWindow(ByVal hwnd As IntPtr, ByVal hDC As IntPtr, ByVal nFlags As UInteger) As Boolean
    End Function

    <DllImport("dwmapi.dll", SetLastError:=True)>
    Friend Shared Function DwmGetWindowAttribute(ByVal hwnd As IntPtr, ByVal dwAttribute As DWMWINDOWATTRIBUTE, ByRef pvAttribute As System.Windows.Shapes.Rectangle, ByVal cbAttribute As Integer) As Integer
    End Function

    <DllImport("user32.dll")>
    Private Shared Function SetForegroundWindow(ByVal hWnd As IntPtr) As Boolean
    End Function

    <DllImport("User32.dll", SetLastError:=True)>
    Private Shared Sub SwitchToThisWindow(ByVal hWnd As IntPtr, ByVal fAltTab As Boolean)
    End Sub

    ''' <summary>
    ''' Declared as returning Integer, so SET_FOREGROUND_TO_TOP widens the result into an IntPtr
    ''' before passing it on.
    ''' </summary>
    Private Declare Function GetForegroundWindow Lib "user32" () As Integer

    <DllImport("user32.dll")>
    Private Shared Function GetWindowPlacement(ByVal hWnd As IntPtr, ByRef lpwndpl As WINDOWPLACEMENT) As Boolean
    End Function

    <DllImport("user32.dll")>
    Private Shared Function ShowWindow(ByVal hWnd As IntPtr, ByVal nCmdShow As Integer) As Boolean
    End Function

    ''' <summary>
    ''' Every call here passes HWND_TOPMOST with SWP_NOMOVE and SWP_NOSIZE, so only the z-order
    ''' changes and the zero coordinates are ignored. SWP_ASYNCWINDOWPOS posts the request, so the
    ''' call does not wait when the target window belongs to another process's thread.
    ''' </summary>
    <DllImport("user32.dll", SetLastError:=True)>
    Private Shared Function SetWindowPos(
    ByVal hWnd As IntPtr,
    ByVal hWndInsertAfter As IntPtr,
   ByVal X As Integer,
    ByVal Y As Integer,
    ByVal cx As Integer,
    ByVal cy As Integer,
    ByVal uFlags As UInteger) As Boolean
    End Function
    Private Shared ReadOnly HWND_TOPMOST As IntPtr = New IntPtr(-1)
    Private Const SWP_NOSIZE As UInteger = &H1
    Private Const SWP_NOMOVE As UInteger = &H2
    Private Const SWP_SHOWWINDOW As UInteger = &H40
    Private Const SWP_ASYNCWINDOWPOS As UInteger = &H4000

    Private Structure POINTAPI
        Public x As Integer
        Public y As Integer
    End Structure

    ''' <summary>
    ''' Called before GetWindowRect in SET_FOREGROUND_TO_TOP so the process gets unscaled
    ''' physical-pixel coordinates instead of DPI-virtualized ones.
    ''' </summary>
    <DllImport("user32.dll")>
    Private Shared Function SetProcessDPIAware() As Boolean
    End Function

    ''' <summary>
    ''' Field order must match the Win32 RECT layout, because GetWindowRect and WINDOWPLACEMENT fill
    ''' it by position.
    ''' </summary>
    Public Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    ''' <summary>
    ''' Only the first member has an explicit value, and each later one counts up by one, so
    ''' DWMWA_EXTENDED_FRAME_BOUNDS is 9. Inserting or reordering members would shift every value
    ''' after that point.
    ''' </summary>
    Public Enum DWMWINDOWATTRIBUTE As UInteger


        DWMWA_NCRENDERING_ENABLED = 1

        DWMWA_NCRENDERING_POLICY


        DWMWA_TRANSITIONS_FORCEDISABLED

        DWMWA_ALLOW_NCPAINT

        DWMWA_CAPTION_BUTTON_BOUNDS

        DWMWA_NONCLIENT_RTL_LAYOUT

        DWMWA_FORCE_ICONIC_REPRESENTATION

        DWMWA_FLIP3D_POLICY

        DWMWA_EXTENDED_FRAME_BOUNDS

        DWMWA_HAS_ICONIC_BITMAP

        DWMWA_DISALLOW_PEEK

        DWMWA_EXCLUDED_FROM_PEEK

        DWMWA_CLOAK

        DWMWA_CLOAKED

        DWMWA_FREEZE_REPRESENTATION


        DWMWA_LAST


    End Enum

    Public Enum PrintWindowOptions As UInteger
        PW_DEFAULT = 0
        PW_CLIENTONLY = 1
        PW_RENDERFULLCONTENT = 2
    End Enum

    ''' <summary>
    ''' Length must hold the structure size before GetWindowPlacement is called, which
    ''' ProcessIsActiveWindow does. The nested POINTAPI and RECT fields must keep this order for
    ''' marshaling.
    ''' </summary>
    Private Structure WINDOWPLACEMENT
        Public Length As Integer
        Public flags As Integer
        Public showCmd As Integer
        Public ptMinPosition As POINTAPI
        Public ptMaxPosition As POINTAPI
        Public rcNormalPosition As RECT
    End Structure

    <DllImport("user32.dll", SetLastError:=True)>
    Private Shared Function GetWindowThreadProcessId(hwnd As IntPtr, ByRef lpdwProcessId As Integer) As IntPtr
    End Function

    Public Declare Function GetParent Lib "user32.dll" (ByVal hwnd As Integer) As Integer

    Public Declare Sub GetWindowText Lib "user32.dll" Alias "GetWindowTextA" (ByVal hWnd As Integer, ByVal lpString As StringBuilder, ByVal nMaxCount As Integer)

    Public Declare Function GetWindowLong Lib "user32.dll" Alias "GetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer) As Integer

    Public Declare Function GetWindow Lib "user32.dll" (ByVal hwnd As Integer, ByVal wCmd As Integer) As Integer

    Public Declare Function IsWindowVisible Lib "user32.dll" (ByVal hwnd As Integer) As Boolean


    Private Declare Function FindWindow Lib "user32.dll" Alias "FindWindowA" (ByVal ipClassname As String, ByVal ipWindowName As String) As Integer

    <DllImport("user32.dll")>
    Friend Shared Function GetWindowRect(ByVal hWnd As IntPtr, <Out()> ByRef lpRect As RECT) As Boolean
    End Function

    Public PROCESS_NAME_ARRAY(10000) As String
    Public PROCESS_ID_ARRAY(10000) As Object

    ''' <summary>
    ''' Shared between the tile hover handlers: each MouseEnter replaces it with a fresh outline
    ''' window, and the next MouseLeave closes that one.
    ''' </summary>
    Public MarkWin As New MarkWindow
    ''' <summary>
    ''' Set from the second user argument on the command line and read by Border_Click to decide
    ''' whether to play the confirmation sound.
    ''' </summary>
    Public PLAYAUDIO As Boolean


    ''' Initialization

    Private Sub MainWindow_Initialized(sender As Object, e As EventArgs) Handles Me.Initialized

        ' Element 0 is the executable path, so an upper bound of 1 means exactly one user
        ' argument. "FIRSTBOOT" is compared case-sensitively here, unlike the arguments below.
        Dim sCommands() As String = System.Environment.GetCommandLineArgs()

        If UBound(sCommands) = 1 Then

            If sCommands(1) = "FIRSTBOOT" Then

                Application.Current.Shutdown()
                Exit Sub

            End If
        End If

        ' The window starts minimized and off the taskbar, so nothing shows during instant mode or
        ' while thumbnails are being captured. It is restored only after the grid is built.
        Me.WindowState = WindowState.Minimized
        Me.ShowInTaskbar = False

        Try
            Dim args = System.Environment.GetCommandLineArgs()


            ' Exactly two user arguments: a mode word and an audio flag, both compared
            ' case-insensitively. For example, "instant TRUE" sets PLAYAUDIO, pins the foreground
            ' window, plays the sound and exits. Any other mode word with two arguments only sets
            ' PLAYAUDIO and continues to the picker.
            If args.Length = 3 Then

                PLAYAUDIO = False

                If LCase(args(2)) = "true" Then
                    PLAYAUDIO = True

                End If


                If LCase(args(1)) = "instant" Then

                    ' This window is still minimized at this point, so the foreground window is
                    ' the one that was active before launch.
                    SET_FOREGROUND_TO_TOP()

                    If LCase(args(2)) = "true" Then

                        CONFIRM_SOUND()

                    Else
                        ' Without sound, this keeps the same 500 ms pause that CONFIRM_SOUND adds
                        ' before shutdown.
                        Task.Delay(500).Wait()
                    End If

                    Application.Current.Shutdown()
                    Exit Sub

                End If


            End If

            VERSION_LABEL.Content = "V " & Assembly.GetExecutingAssembly().GetName().Version.ToString

            GET_ALL_ACTIVE_WINDOWS()
            Me.ShowInTaskbar = True
            Me.WindowState = WindowState.Normal

        Catch ex As Exception

            ' Any exception during startup is reported in a message box, and the window stays open
            ' in whatever state it reached.
            MsgBox(ex.Message, vbCritical, "FORCE WINDOW")
        End Try


    End Sub

    '' End Initialization


    Private Sub MainWindow_Activated(sender As Object, e As EventArgs) Handles Me.Activated

        ' Each activation pins this window topmost again, so the picker stays above the windows it
        ' lists, some of which may already be topmost.
        SetWindowPos(New WindowInteropHelper(Me).Handle, HWND_TOPMOST, 0, 0, 0, 0, SWP_NOMOVE Or SWP_NOSIZE Or SWP_SHOWWINDOW Or SWP_ASYNCWINDOWPOS)

    End Sub

    ''' <summary>
    ''' Pins the current foreground window topmost, then lays a MarkWindow over its screen bounds as
    ''' a visual marker.
    ''' </summary>
    Sub SET_FOREGROUND_TO_TOP()

        Dim lhwnd As IntPtr = GetForegroundWindow()
        SetWindowPos(lhwnd, HWND_TOPMOST, 0, 0, 0, 0, SWP_NOMOVE Or SWP_NOSIZE Or SWP_SHOWWINDOW Or SWP_ASYNCWINDOWPOS)

        SetProcessDPIAware()

        Dim foregroundRect As New RECT

        GetWindowRect(lhwnd, foregroundRect)


        Dim marker As New MarkWindow

        ' The marker is inset from the raw window rectangle. For example, Left 100, Right 900, Top
        ' 50 and Bottom 650 give a marker Left of 107, Width of 786, Top of 50 and Height of 593.
        marker.Left = foregroundRect.Left + 8 - 1
        marker.Top = foregroundRect.Top
        marker.Width = foregroundRect.Right - foregroundRect.Left - 16 + 2
        marker.Height = foregroundRect.Bottom - foregroundRect.Top - 8 + 1
        marker.Topmost = True
        marker.Activate()

        marker.Show()

    End Sub

    ''' <summary>
    ''' SoundPlayer.Play returns immediately and plays in the background, so the 500 ms sleep keeps
    ''' the process alive long enough for the sound before callers shut down.
    ''' </summary>
    Sub CONFIRM_SOUND()
        Dim soundStream As UnmanagedMemoryStream = My.Resources.interface_confirm
        Dim sndPlayer As New SoundPlayer(soundStream)

        sndPlayer.Play()
        System.Threading.Thread.Sleep(500)
    End Sub

    ''' <summary>
    ''' Builds the tile grid: it collects candidate windows, filters them twice, sizes the rows,
    ''' adds one tile per window and then pads small lists with placeholders.
    ''' </summary>
    Sub GET_ALL_ACTIVE_WINDOWS()

        Dim all As Process() = Process.GetProcesses()

        ' Candidates come only from each process's MainWindowHandle, so a process contributes at
        ' most one window. Entries are filtered by ProcessIsActiveWindow, sorted by descending
        ' handle value and kept as (title, process id) pairs.
        Dim activeWindows As List(Of Tuple(Of String, Integer)) = (From p In all
                                                             Where ProcessIsActiveWindow(CType(p.MainWindowHandle, Integer))
                                                             Order By -p.MainWindowHandle.ToInt64
                                                             Select Tuple.Create(p.MainWindowTitle, p.Id)).ToList()


        Dim w As Integer
        Dim rowCount As Integer

        ' Each title is resolved again with FindWindow and re-checked, so an entry survives only
        ' if the window returned for its title also passes the filter. Walking backwards keeps the
        ' remaining indices valid across RemoveAt.
        For w = activeWindows.Count - 1 To 0 Step -1
            Dim ipWindowName As String
            Dim ipClassname As String
            ipClassname = Nothing
            ipWindowName = activeWindows(w).Item1

            Dim hwnd As IntPtr = FindWindow(ipClassname, ipWindowName)

            If Not ProcessIsActiveWindow(hwnd) Then
                activeWindows.RemoveAt(w)
            End If
        Next

        Dim I As Integer = 0

        If activeWindows.Count = 0 Then

            MsgBox("There are no Active Windows to choose from", vbCritical, "FORCE WINDOW")
            Application.Current.Shutdown()

        End If

        ' The grid uses two tiles per row, so the row count is the ceiling of count / 2. Fewer
        ' than three windows adds one row so the placeholders have a second row. For example, 1
        ' window gives 2 rows and 5 windows give 3 rows.
        rowCount = Math.Ceiling(activeWindows.Count / 2)

        If activeWindows.Count < 3 Then
            rowCount = rowCount + 1
        End If
        For row = 0 To rowCount - 1
            Dim myrow As New RowDefinition()

            ' Configure the properties of the row
            myrow.Height = New GridLength(157)

            ' Add the row to the grid
            mygrid.RowDefinitions.Add(myrow)


        Next

        For row = 0 To rowCount - 1


            Dim j As Integer = 0
            Do
            If I < activeWindows.Count Then

                Dim ipWindowName As String

                Dim ipClassname As String
                ipClassname = Nothing
                ipWindowName = activeWindows(I).Item1

                ' The thumbnail is taken from the window FindWindow returns for this title. If
                ' several windows share a title, that one is shown rather than necessarily this
                ' entry's process window.
                Dim hwnd = FindWindow(ipClassname, ipWindowName)

                Dim ScreenCapture As New ScreenCapture()

                Dim capturedImage As System.Drawing.Image = ScreenCapture.CaptureWindow(hwnd)


                '!!!! To test this step by step with a breakpoint do not forget to use the .net syncronizion context to make it work

                Dim myStackPanel As New StackPanel()
                myStackPanel.Width = 120 ' Set the desired width
                myStackPanel.Height = 100 ' Set the desired height
                myStackPanel.VerticalAlignment = VerticalAlignment.Top ' Vertically align the StackPanel

                Dim bmpImage As New BitmapImage()

                ' The GDI image is encoded to BMP in memory and decoded into a WPF BitmapImage.
                ' OnLoad makes EndInit read the whole stream, so both the stream and the GDI image
                ' can be released straight after.
                Using myStream As New MemoryStream
                    capturedImage.Save(myStream, ImageFormat.Bmp)
                    myStream.Seek(0, SeekOrigin.Begin)

                    bmpImage.BeginInit()
                    bmpImage.StreamSource = myStream
                    bmpImage.CacheOption = BitmapCacheOption.OnLoad ' This allows closing the MemoryStream after initialization
                    bmpImage.EndInit()
                End Using
                capturedImage.Dispose()

                'Instantiate Image Control and set source to bitmap created above
                Dim myPicture As New Image
                myPicture.Source = bmpImage

                ' Add the image to the stack panel
                myPicture.Height = 68
                myPicture.Margin = New Thickness(1)
                RenderOptions.SetBitmapScalingMode(myPicture, BitmapScalingMode.HighQuality)
                myStackPanel.Children.Add(myPicture)

                Dim myTextBlock As New TextBlock()
                myTextBlock.Text = activeWindows(I).Item1
                myTextBlock.TextTrimming = TextTrimming.CharacterEllipsis

                myTextBlock.VerticalAlignment = VerticalAlignment.Bottom ' Vertically align the TextBlock
                myTextBlock.HorizontalAlignment = HorizontalAlignment.Left ' Horizontally align the TextBlock

                myTextBlock.MaxWidth = 120
                myTextBlock.Margin = New Thickness(0, 14, 0, 0) ' Adjust the bottom margin to create space
                myTextBlock.FontWeight = FontWeights.Bold ' Set the font weight to bold

                ' CLng parses the hex literal to a Long, and GetBytes returns its bytes
                ' little-endian. Index 3 is therefore the highest byte of the low 32 bits, and
                ' FromArgb receives alpha, red, green and blue in the order written in the
                ' literal.
                Dim myHex As Byte() = BitConverter.GetBytes(CLng("&HFF2B2C41"))
                Dim myColor As Color = Color.FromArgb(myHex(3), myHex(2), myHex(1), myHex(0))
                Dim myBrush As New SolidColorBrush(myColor)
                myTextBlock.Foreground = myBrush

                myTextBlock.Opacity = 0.8 ' Set the opacity to 80%

                myStackPanel.Children.Add(myTextBlock)

                Dim myToolTip As New ToolTip()
                ' The process id appears only in the tooltip. Actions on the tile use the title,
                ' never this id.
                myToolTip.Content = $"Process ID : {activeWindows(I).Item2}"

                myTextBlock.ToolTip = myToolTip


                '   Create a Border control
                Dim myBorder As New Border()
                myBorder.Child = myStackPanel
                myBorder.Margin = New Thickness(5)
                myBorder.Background = New SolidColorBrush(Colors.White)
                myBorder.Cursor = Cursors.Hand
                myBorder.CornerRadius = New CornerRadius(15)
                ' The title is stored on both the border and the stack panel. The click and hover
                ' handlers read it only from the stack panel's Tag.
                myBorder.Tag = myTextBlock.Text

                ' Add event handler for MouseEnter
                AddHandler myBorder.MouseEnter, AddressOf Border_MouseEnter

                ' Add event handler for MouseLeave
                AddHandler myBorder.MouseLeave, AddressOf Border_MouseLeave

                ' Add event handler for MouseLeftButtonUp
                AddHandler myBorder.MouseLeftButtonUp, AddressOf Border_Click

                ' Set the row and column of the border in the Grid
                Grid.SetRow(myBorder, row)
                Grid.SetColumn(myBorder, j)

                ' Add the border to the Grid
                mygrid.Children.Add(myBorder)

                myStackPanel.Tag = myTextBlock.Text

                I = I + 1
            End If
            j = j + 1
            Loop Until j > 1

        Next

        ' With fewer than four windows, the remaining positions count+1 to 4 of a 2x2 layout get
        ' faint placeholder tiles, with e mapped row by row to a cell. For example, 1 window fills
        ' (0,1), (1,0) and (1,1). Placeholders get no event handlers, so they do nothing when
        ' clicked or hovered.
        If activeWindows.Count < 4 Then
            Dim myrowIndex As Integer
            Dim mycolumnIndex As Integer
            For e = activeWindows.Count + 1 To 4

                If e = 1 Then
                    myrowIndex = 0
                    mycolumnIndex = 0
                End If

                If e = 2 Then
                    myrowIndex = 0
                    mycolumnIndex = 1
                End If

                If e = 3 Then
                    myrowIndex = 1
                    mycolumnIndex = 0
                End If

                If e = 4 Then
                    myrowIndex = 1
                    mycolumnIndex = 1
                End If

                Dim myStackPanel As New StackPanel()

                myStackPanel.Width = 120 ' Set the desired width
                myStackPanel.Height = 100 ' Set the desired height
                myStackPanel.VerticalAlignment = VerticalAlignment.Top ' Vertically align the StackPanel

                '   Create a Border control
                Dim myBorder As New Border()
                myBorder.Child = myStackPanel
                myBorder.Margin = New Thickness(5)

                Dim myHex As Byte() = BitConverter.GetBytes(CLng("&HFFACB0C3"))
                Dim myColor As Color = Color.FromArgb(myHex(3), myHex(2), myHex(1), myHex(0))
                Dim myBrush As New SolidColorBrush(myColor)
                myBorder.Background = myBrush

                myBorder.Cursor = Cursors.Arrow
                myBorder.Opacity = 0.1
                myBorder.CornerRadius = New CornerRadius(15)

                Dim MYLABEL As New TextBlock
                MYLABEL.VerticalAlignment = VerticalAlignment.Center  ' Vertically center the TextBlock
                MYLABEL.HorizontalAlignment = HorizontalAlignment.Center  ' Horizontally center the TextBlock
                MYLABEL.FontWeight = FontWeights.Bold ' Set the font weight to bold
                MYLABEL.FontSize = 70


                MYLABEL.Margin = New Thickness(0, 0, 0, 0) ' Adjust the bottom margin to create space

                MYLABEL.Text = "🗔"


                myHex = BitConverter.GetBytes(CLng("&HFF2B2C41"))
                myColor = Color.FromArgb(myHex(3), myHex(2), myHex(1), myHex(0))
                myBrush = New SolidColorBrush(myColor)

                MYLABEL.Foreground = myBrush

                myStackPanel.Children.Add(MYLABEL)


                ' Set the row and column of the border in the Grid
                Grid.SetRow(myBorder, myrowIndex)
                Grid.SetColumn(myBorder, mycolumnIndex)

                ' Add the border to the Grid
                mygrid.Children.Add(myBorder)
            Next

        End If

    End Sub

    ' Event handler for border click
    Private Sub Border_Click(sender As Object, e As MouseEventArgs)

        ' The cast chain assumes the sender is a Border whose Child is a StackPanel tagged with a
        ' window title, as the tiles built in GET_ALL_ACTIVE_WINDOWS are.
        Dim myWindow As String = CType(CType(CType(sender, Border).Child, StackPanel).Tag, String)

        SET_WINDOW_TO_TOP(myWindow)

        If PLAYAUDIO = True Then
            CONFIRM_SOUND()
        End If
        Application.Current.Shutdown()
    End Sub


    ' Event handler for border mouse enter
    Private Sub Border_MouseEnter(sender As Object, e As MouseEventArgs)
        Dim myBorder As Border = CType(sender, Border)
        Dim sp As StackPanel = CType(myBorder.Child, StackPanel)
        ' The purple border highlights the hovered tile, and MouseLeave removes it by setting the
        ' thickness back to zero.
        myBorder.BorderBrush = New BrushConverter().ConvertFromString("#8B00F7")
        myBorder.BorderThickness = New Thickness(3)

        Dim ipWindowName As String = sp.Tag.ToString()

        Dim ipClassname As String
        ipClassname = Nothing

        ' Find the window handle

        Dim hwnd As IntPtr = FindWindow(ipClassname, ipWindowName)

        ' Retrieve the window rectangle
        Dim windowRect As System.Drawing.Rectangle = New ScreenCapture().GetWindowRectangle(hwnd)


        ' A new outline window is created on every enter and closed on the matching leave, so only
        ' one outline exists while enter and leave alternate.
        MarkWin = New MarkWindow

        MarkWin.Width = windowRect.Width
        MarkWin.Height = windowRect.Height

        MarkWin.Left = windowRect.X
        MarkWin.Top = windowRect.Y

        MarkWin.Show()
    End Sub

    ' Event handler for border mouse leave
    Private Sub Border_MouseLeave(sender As Object, e As MouseEventArgs)
        Dim b As Border = CType(sender, Border)
        b.BorderThickness = New Thickness(0)
        MarkWin.Close()
    End Sub


    ''' <summary>
    ''' Finds the window by title, pins it topmost, then tries to activate it with
    ''' SetForegroundWindow, SwitchToThisWindow and SetForegroundWindow again. Windows can refuse a
    ''' foreground change requested from another process, so activation may not take effect even
    ''' though the topmost pin does.
    ''' </summary>
    Sub SET_WINDOW_TO_TOP(myWindow As String)
        Dim ipClassname As String
        ipClassname = Nothing

        Dim lhwnd As IntPtr = FindWindow(ipClassname, myWindow)

        SetWindowPos(lhwnd, HWND_TOPMOST, 0, 0, 0, 0, SWP_NOMOVE Or SWP_NOSIZE Or SWP_SHOWWINDOW Or SWP_ASYNCWINDOWPOS)

        SetForegroundWindow(lhwnd)

        SwitchToThisWindow(lhwnd, True)

        SetForegroundWindow(lhwnd)


    End Sub

    ''' TOP LEFT APPLICATION MENU FUNCTION

    Private Sub CMD_CLOSE_Click(sender As Object, e As RoutedEventArgs) Handles CMD_CLOSE.Click
        Application.Current.Shutdown()
    End Sub


    ''' <summary>
    ''' A left-button press anywhere on the window's background starts a drag move.
    ''' </summary>
    Public Sub MainWindow_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles Me.MouseDown

        If e.ChangedButton = MouseButton.Left Then
            Me.DragMove()
        End If

    End Sub


    Private Sub COPYRIGHT_URL_Click(sender As Object, e As RoutedEventArgs) Handles COPYRIGHT_URL.Click, APP_LOGO.Click
        Process.Start("explorer.exe", "https://www.vendor.example")
    End Sub


    ''' <summary>
    ''' The sender is accessed late-bound, so this relies on it being the CMD_CLOSE element that has
    ''' an Opacity property.
    ''' </summary>
    Private Sub CMD_CLOSE_MouseMove(sender As Object, e As MouseEventArgs) Handles CMD_CLOSE.MouseMove
        sender.opacity = 1
    End Sub

    Private Sub CMD_CLOSE_MouseLeave(sender As Object, e As MouseEventArgs) Handles CMD_CLOSE.MouseLeave
        sender.opacity = 0.7
    End Sub

    ''''' END TOP LEFT APPLICATION MENU FUNCTION

    Public Function ProcessIsActiveWindow(hWnd As Integer) As Boolean

        ' Returns False at the first failing test: minimized, hidden, empty title, has a parent,
        ' an unowned tool window, an owned window without the app-window bit, a left edge of
        ' exactly 0, or a failed capture. A window passes only if a full capture succeeds, so
        ' every passing check costs a screenshot.
        Dim winText As New System.Text.StringBuilder(512)
        GetWindowText(hWnd, winText, 512)

        ' GetWindow with 4 (GW_OWNER) returns the owner handle, so this flag is true when the
        ' window has an owner.
        Dim hasOwner As Boolean = (GetWindow(hWnd, 4) <> 0)
        ' With GWL_EXSTYLE, GetWindowLong returns the extended style bits that the tool-window and
        ' app-window tests use.
        Dim styleEx As Integer = GetWindowLong(hWnd, GWL_EXSTYLE)

        Dim placement As New WINDOWPLACEMENT
        placement.Length = Marshal.SizeOf(placement)
        GetWindowPlacement(hWnd, placement)


        ' A showCmd of 2 is SW_SHOWMINIMIZED, so minimized windows are never listed.
        If placement.showCmd = 2 Then
            Return False

        ElseIf Not IsWindowVisible(hWnd) Then
            Return False

        ElseIf winText.ToString().Equals("") Then
            Return False

        ElseIf GetParent(hWnd) <> 0 Then
            Return False

        ElseIf ((styleEx And WS_EX_TOOLWINDOW) <> 0) And (Not hasOwner) Then
            Return False

        ElseIf ((styleEx And WS_EX_APPWINDOW) = 0) And (hasOwner) Then
            Return False


        Else
            Dim bounds As RECT = New RECT()

            GetWindowRect(hWnd, bounds)

            ' A window is rejected whenever its left edge sits exactly at x = 0, whatever its
            ' other coordinates.
            If bounds.Left = 0 Then
                Return False
            End If

            Dim ScreenCapture As New ScreenCapture()



            Dim capturedImage As System.Drawing.Image = ScreenCapture.CaptureWindow(hWnd)

            ' The capture here only tests that the window can be captured. A Nothing result
            ' excludes the window, and a successful image is disposed at once.
            If IsNothing(capturedImage) Then

                Return False

            End If
            capturedImage.Dispose()


        End If

        Return True

    End Function


End Class
