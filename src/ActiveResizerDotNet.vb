''' <summary>
''' Main Class
''' </summary>
Public Class ActiveResizerDotNet
    Inherits System.Windows.Forms.UserControl

#Region "Public Class Properties"
    ''' <summary>
    ''' Backing value for ScreenHeightDesignTime at run time. It stays 0 until the setter runs, and
    ''' ScreenHeightRatio divides by it.
    ''' </summary>
    Private ResHeight As Int32 = 0
    Private ResWidth As Int32 = 0
    Private ProdID As String = ""

    Public ReadOnly Property ScreenWidth() As Int32
        Get
            Return System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        End Get
    End Property
    Public ReadOnly Property ScreenHeight() As Int32
        Get
            Return System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height
        End Get
    End Property
    ''' <summary>
    ''' In the designer the getter reports the primary screen's current height, so that is the value
    ''' shown there. At run time it returns whatever was last stored through the setter. The width
    ''' property below works the same way.
    ''' </summary>
    Public Property ScreenHeightDesignTime() As Int32
        Get
            If Me.DesignMode = True Then
                Return Screen.PrimaryScreen.Bounds.Height
            Else
                Return ResHeight
            End If
        End Get
        Set(value As Int32)
            ResHeight = value
        End Set
    End Property
    Public Property ScreenWidthDesignTime() As Int32
        Get
            If Me.DesignMode = True Then
                Return Screen.PrimaryScreen.Bounds.Width
            Else
                Return ResWidth
            End If
        End Get
        Set(value As Int32)
            ResWidth = value
        End Set
    End Property
    ''' <summary>
    ''' Divides the current primary-screen width by the stored design-time width, e.g. 1920 / 1366
    ''' gives about 1.41. Because / is floating-point division here, a stored width of 0 yields
    ''' positive infinity instead of throwing.
    ''' </summary>
    Public ReadOnly Property ScreenWidthRatio() As Single
        Get
            Return Screen.PrimaryScreen.Bounds.Width / ScreenWidthDesignTime
        End Get
    End Property
    Public ReadOnly Property ScreenHeightRatio() As Single
        Get
            Return Screen.PrimaryScreen.Bounds.Height / ScreenHeightDesignTime
        End Get
    End Property
    Public ReadOnly Property ProductID As String
        Get
            Return EncodeMachineName(SystemInformation.ComputerName)
        End Get
    End Property
#End Region

    'Event Clicked
    Private Sub ActiveResizeDotNet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
    End Sub

    Private Sub ActiveResizeDotNet_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub


    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Must run before ResizeControls, because only controls measured here are ever resized. Past a
    ''' fixed calendar cutoff it only shows a message and measures nothing, so later resizes leave
    ''' every control unchanged. The argument is handed on as a Control, so any other type fails
    ''' that conversion.
    ''' </summary>
    Public Sub Initialize(form As Object)


        If Year(Today) > 2018 Or (Year(Today) = 2018 And Month(Today) > 5) Then
            MsgBox("Evaluation period expired!")
        Else
            InitializeForm(form)
            AboutBox1.Show(Me.Parent)
        End If

    End Sub

    ''' <summary>
    ''' Recomputes every measured control from the fractions stored by Initialize, so it is meant to
    ''' be called after the form has changed size.
    ''' </summary>
    Public Sub ResizeControls(form As Object)
        ResizeControlsX(form)
    End Sub
    ''' <summary>
    ''' Centres the parent on the primary screen, e.g. a 1000-pixel-wide parent on a 1920-pixel
    ''' screen gets Left 460. The control must already have a parent.
    ''' </summary>
    Public Sub AutoCenterForm()
        Parent.Left = (Screen.PrimaryScreen.Bounds.Width - Parent.Width) / 2
        Parent.Top = (Screen.PrimaryScreen.Bounds.Height - Parent.Height) / 2
    End Sub
    Public Sub ShowAbout()
        AboutBox1.Show()
    End Sub

#Region "Private Routines"
    ''' <summary>
    ''' Holds one control's measurements, taken once by InitializeForm. The percent fields are
    ''' fractions of the parent's size at that moment, e.g. Top 50 in a 400-pixel-high parent gives
    ''' 0.125. The original size and font size are the base for font scaling.
    ''' </summary>
    Private Structure ControlInfo
        Public name As String
        Public parentName As String
        Public leftOffsetPercent As Double
        Public topOffsetPercent As Double
        Public heightPercent As Double
        Public originalHeight As Int32
        Public originalWidth As Int32
        Public widthPercent As Double
        Public originalFontSize As Single
        Public controlTag As String
        ''' <summary>
        ''' Holds the font this class created on the latest resize. The next pass uses it to tell
        ''' its own font apart from one the control had before, so only its own font is released.
        ''' </summary>
        Public scaledFont As Font
    End Structure
    ''' <summary>
    ''' Keyed by the control itself, so controls that share a name, or have none, keep their own
    ''' entries. Calling Initialize again makes Add throw; that is only logged and the first
    ''' measurements stay in place.
    ''' </summary>
    Private ctrlDict As Dictionary(Of Control, ControlInfo) = New Dictionary(Of Control, ControlInfo)

    Private Sub InitializeForm(ByVal thisCtrl As Control)
        ' Walks the tree depth-first: each child is measured against its parent, then its own
        ' children are walked, so the whole tree below the form is recorded.
        For Each sbCtrl As Control In thisCtrl.Controls

            ' Any exception while measuring one control is only printed. The recursion below sits
            ' outside this Try, so that control's children are still measured.
            Try
                If Not IsNothing(sbCtrl.Parent) Then

                    Dim parentHeight = sbCtrl.Parent.Height
                    Dim parentWidth = sbCtrl.Parent.Width
                    Debug.Print(sbCtrl.Name & "--" & sbCtrl.GetType.ToString)
                    Dim ctrlInfo As ControlInfo
                    ctrlInfo.name = sbCtrl.Name
                    ctrlInfo.parentName = sbCtrl.Parent.Name
                    ctrlInfo.topOffsetPercent = Convert.ToDouble(sbCtrl.Top) / Convert.ToDouble(parentHeight)
                    ctrlInfo.leftOffsetPercent = Convert.ToDouble(sbCtrl.Left) / Convert.ToDouble(parentWidth)
                    ctrlInfo.heightPercent = Convert.ToDouble(sbCtrl.Height) / Convert.ToDouble(parentHeight)
                    ctrlInfo.widthPercent = Convert.ToDouble(sbCtrl.Width) / Convert.ToDouble(parentWidth)
                    ctrlInfo.originalFontSize = sbCtrl.Font.Size
                    ctrlInfo.originalHeight = sbCtrl.Height
                    ctrlInfo.originalWidth = sbCtrl.Width
                    ctrlInfo.controlTag = sbCtrl.Tag

                    ctrlDict.Add(sbCtrl, ctrlInfo)
                End If
            Catch ex As System.Exception
                Debug.Print(ex.Message)
            End Try
            If sbCtrl.Controls.Count > 0 Then
                InitializeForm(sbCtrl)
            End If
        Next
    End Sub
    Private Sub ResizeControlsX(ByVal thisCtrl As Control)

        ' Parents are resized before their children are visited, so each child's fractions are
        ' applied to its parent's new size, not the old one.
        For Each sbCtrl As Control In thisCtrl.Controls
            Try

                If Not IsNothing(sbCtrl.Parent) Then

                    Dim parentHeight = sbCtrl.Parent.Height
                    Dim parentWidth = sbCtrl.Parent.Width

                    Dim ctrlInfo As ControlInfo
                    Dim bKeyFound As Boolean = False

                    Try
                        bKeyFound = ctrlDict.TryGetValue(sbCtrl, ctrlInfo)
                        If bKeyFound Then
                            ' Tag flags are matched case-insensitively as substrings anywhere in
                            ' the Tag, so "ex_width ex_font" skips both adjustments. A control
                            ' without a Tag gets every adjustment.
                            If InStr(UCase(sbCtrl.Tag), "EX_ALL") = 0 Then

                                If InStr(UCase(sbCtrl.Tag), "EX_WIDTH") = 0 Then
                                    sbCtrl.Width = Int(parentWidth * ctrlInfo.widthPercent)
                                End If
                                If InStr(UCase(sbCtrl.Tag), "EX_HEIGHT") = 0 Then
                                    sbCtrl.Height = Int(parentHeight * ctrlInfo.heightPercent)
                                End If
                                If InStr(UCase(sbCtrl.Tag), "EX_TOP") = 0 Then
                                    sbCtrl.Top = Int(parentHeight * ctrlInfo.topOffsetPercent)
                                End If
                                If InStr(UCase(sbCtrl.Tag), "EX_LEFT") = 0 Then
                                    sbCtrl.Left = Int(parentWidth * ctrlInfo.leftOffsetPercent)
                                End If
                                If InStr(UCase(sbCtrl.Tag), "EX_FONT") = 0 Then

                                    Dim MyFont As Font = sbCtrl.Font
                                    Dim fRatio As Single
                                    Dim wRatio As Single
                                    Dim hRatio As Single
                                    ' The font scale is the mean of width and height growth
                                    ' against the original size, taken after the new size was set.
                                    ' For example, 100x20 at 8 pt resized to 150x30 gives 1.5 and
                                    ' 12 pt. With EX_WIDTH set, the unchanged current width enters
                                    ' the mean.
                                    wRatio = sbCtrl.Width / ctrlInfo.originalWidth
                                    hRatio = sbCtrl.Height / ctrlInfo.originalHeight
                                    fRatio = (wRatio + hRatio) / 2
                                    sbCtrl.Font = New Drawing.Font(MyFont.FontFamily, ctrlInfo.originalFontSize * fRatio, MyFont.Style)
                                    ' The font the last pass made for this control is released once
                                    ' the control holds the new one.
                                    If MyFont Is ctrlInfo.scaledFont AndAlso sbCtrl.Font IsNot MyFont Then MyFont.Dispose()
                                    ctrlInfo.scaledFont = sbCtrl.Font
                                    ' ControlInfo is a structure, so the modified copy must be
                                    ' written back, or the stored scaledFont would never change.
                                    ctrlDict(sbCtrl) = ctrlInfo
                                End If

                            End If
                            ' Processes pending window messages after each measured control,
                            ' letting the form repaint during a long pass; event handlers can run
                            ' at this point.
                            Application.DoEvents()
                        End If

                    Catch
                    End Try
                End If
            Catch ex As System.Exception
            End Try
            If sbCtrl.Controls.Count > 0 Then
                ResizeControlsX(sbCtrl)
            End If
        Next

    End Sub
    ''' <summary>
    ''' For each character, its character code padded to three digits is appended and a random
    ''' number from 100 to 999 is prepended, e.g. "AB" with draws 412 then 730 gives 730412065066.
    ''' Because of the random digits, successive ProductID reads differ. Without Randomize, Rnd
    ''' repeats the same sequence on every process start.
    ''' </summary>
    Private Function EncodeMachineName(ByVal MachineName As String) As String
        EncodeMachineName = ""
        Dim MyProductID As String = ""
        Dim str As String = ""
        Dim p As String = ""
        For i = 1 To Len(MachineName)
            str = Asc(Mid(MachineName, i)).ToString
            If Len(str) = 2 Then
                str = "0" & str
            End If

            p = CInt(Int(900 * Rnd() + 100)).ToString()

            MyProductID = p & MyProductID & str
        Next
        EncodeMachineName = MyProductID
        ' Advances the random sequence once more; the value is discarded.
        Rnd()
    End Function
#End Region


    ''' <summary>
    ''' Joins consecutive three-character slices of the input in order, so the result equals the
    ''' input. An empty input returns an empty string.
    ''' </summary>
    Private Function DecodeString(ByVal MyStr As String) As String
        Dim I As Integer
        Dim T As String = ""
        Dim Nstr As String = ""
        DecodeString = ""
        If Len(MyStr) = 0 Then
            DecodeString = ""
            Exit Function
        End If
        For I = 1 To Len(MyStr) Step 3
            T = Mid(MyStr, I, 3)
            Nstr = Nstr & T
        Next I

        DecodeString = Nstr

    End Function
End Class
