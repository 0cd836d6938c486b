Imports System.ComponentModel

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' These tests drive ActiveResizerDotNet on real, shown forms, so they all look at the same
''' Application.OpenForms list. The assembly attribute above turns off parallel runs, so one test
''' never finds another test's message box or about box.
''' </summary>
Public Class ActiveResizerDotNetTests

    Private Shared Function OpenForm(Of T As Form)() As T
        ' Returns the first open form of type T, or Nothing when none is open. The tests use it to
        ' check whether a box was opened or has closed.
        Return Application.OpenForms.OfType(Of T)().FirstOrDefault()
    End Function

    ' A site that tells the control it sits in the designer.
    Private Class DesignerSite
        Implements ISite
        Public Property Component As IComponent Implements ISite.Component
        Public ReadOnly Property Container As IContainer Implements ISite.Container
        ''' <summary>
        ''' DesignMode is fixed at True, so a component given this site reports that it is at design
        ''' time.
        ''' </summary>
        Public ReadOnly Property DesignMode As Boolean = True Implements ISite.DesignMode
        Public Property Name As String Implements ISite.Name
        Public Function GetService(serviceType As Type) As Object Implements IServiceProvider.GetService
            Return Nothing
        End Function
    End Class

    <Fact>
    Public Sub TheControlOnAFormShowsItsFortyPixelImage()
        Using host As New Form()
            Dim resizer As New ActiveResizerDotNet()
            host.Controls.Add(resizer)
            host.Show()

            ' On a form, the control's background image must be 40 by 40 pixels.
            Assert.Equal(New Size(40, 40), resizer.BackgroundImage.Size)
        End Using
    End Sub

    <Fact>
    Public Sub InitializeSaysTheEvaluationExpiredAndResizeControlsThenChangesNothing()
        Using host As New Form() With {.Size = New Size(300, 200)}
            Dim button As New Button() With {.Name = "button", .Bounds = New Rectangle(30, 20, 60, 20)}
            host.Controls.Add(button)
            Dim resizer As New ActiveResizerDotNet()
            host.Controls.Add(resizer)
            host.Show()
            ' The control's bounds are saved before Initialize so that a later check can show the
            ' control itself was not moved or resized.
            Dim resizerBounds = resizer.Bounds

            Dim shown As String = Nothing
            ' Initialize shows a modal message box and returns only once the box closes. A
            ' WinForms timer ticks on the UI thread inside that box's message loop, so it can read
            ' the box and close it, letting Initialize return.
            Using closer As New Timer() With {.Interval = 100}
                AddHandler closer.Tick,
                    Sub()
                        ' The box is picked out from the open forms by its runtime type name.
                        Dim box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                        ' Until the box appears, each tick does nothing and the timer keeps
                        ' running.
                        If box Is Nothing Then Return
                        ' The timer is stopped before the box is handled, so a later tick cannot
                        ' handle the same box again while it closes.
                        closer.Stop()
                        ' The message is held in one of the box's own string fields.
                        shown = box.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                            Where(Function(f) f.FieldType Is GetType(String)).
                            Select(Function(f) CStr(f.GetValue(box))).FirstOrDefault(Function(s) s = "Evaluation period expired!")
                        box.Close()
                    End Sub
                closer.Start()
                resizer.Initialize(host)
            End Using
            Assert.Equal("Evaluation period expired!", shown)
            ' The expired path must not leave an about box open.
            Assert.Null(OpenForm(Of AboutBox1)())

            ' The form is doubled and rescaled, yet the button and the control must keep their old
            ' bounds, so after the expired message ResizeControls changes nothing.
            host.Size = New Size(600, 400)
            resizer.ResizeControls(host)
            Assert.Equal(New Rectangle(30, 20, 60, 20), button.Bounds)
            Assert.Equal(resizerBounds, resizer.Bounds)
        End Using
    End Sub

    <Fact>
    Public Sub AutoCenterFormCentresTheParentFormOnThePrimaryScreen()
        ' A Manual start position keeps Windows from placing the form itself, so only
        ' AutoCenterForm sets its location.
        Using host As New Form() With {.Size = New Size(400, 300), .StartPosition = FormStartPosition.Manual}
            Dim resizer As New ActiveResizerDotNet()
            host.Controls.Add(resizer)
            host.Show()

            resizer.AutoCenterForm()

            Dim screenSize = Screen.PrimaryScreen.Bounds.Size
            ' The expected point uses integer halves of the free space, so a 1920x1080 screen
            ' gives (760, 390) for this 400x300 form.
            Assert.Equal(New Point((screenSize.Width - 400) \ 2, (screenSize.Height - 300) \ 2), host.Location)
        End Using
    End Sub

    <Fact>
    Public Sub ScreenRatiosUseTheSavedDesignSizeAndTheDesignerSeesTheLiveScreen()
        Dim screenSize = Screen.PrimaryScreen.Bounds.Size
        Using resizer As New ActiveResizerDotNet()
            ' With half the width and a quarter of the height saved, each ratio is the live size
            ' over the saved size, about 2 and 4, compared to five decimal places.
            resizer.ScreenWidthDesignTime = screenSize.Width \ 2
            resizer.ScreenHeightDesignTime = screenSize.Height \ 4
            Assert.Equal(screenSize.Width / (screenSize.Width \ 2), resizer.ScreenWidthRatio, 5)
            Assert.Equal(screenSize.Height / (screenSize.Height \ 4), resizer.ScreenHeightRatio, 5)

            resizer.ScreenWidthDesignTime = 0
            ' With a saved width of zero, the ratio becomes a Single division by zero and comes
            ' out as positive infinity.
            Assert.Equal(Single.PositiveInfinity, resizer.ScreenWidthRatio)

            ' Once the control is sited in a designer, both design-time properties report the live
            ' primary screen size instead of the saved values.
            resizer.Site = New DesignerSite() With {.Component = resizer}
            Assert.Equal(screenSize.Width, resizer.ScreenWidthDesignTime)
            Assert.Equal(screenSize.Height, resizer.ScreenHeightDesignTime)
        End Using
    End Sub

    <Fact>
    Public Sub ProductIdEndsWithTheNameCodesAfterOneRandomBlockEach()
        Dim name = SystemInformation.ComputerName
        ' Each character becomes its code point written as three digits, so 'A' gives 065.
        Dim codes = String.Concat(name.Select(Function(c) AscW(c).ToString("000")))

        Using resizer As New ActiveResizerDotNet()
            Dim id = resizer.ProductID

            ' The id has two three-digit blocks per character of the name: first one block each,
            ' then the name codes at the end.
            Assert.Equal(6 * name.Length, id.Length)
            Assert.EndsWith(codes, id)
            For i = 0 To name.Length - 1
                ' Each leading block must be a three-digit number from 100 to 999.
                Assert.InRange(CInt(id.Substring(3 * i, 3)), 100, 999)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ShowAboutOpensTheAboutBoxAgainAfterItIsClosed()
        Using host As New Form()
            Dim resizer As New ActiveResizerDotNet()
            host.Controls.Add(resizer)
            host.Show()

            resizer.ShowAbout()
            Dim first = OpenForm(Of AboutBox1)()
            Assert.NotNull(first)
            Assert.True(first.Visible)
            first.Close()
            ' Closing the box must take it off the open forms, and the second ShowAbout call must
            ' then show a visible box again.
            Assert.Null(OpenForm(Of AboutBox1)())

            resizer.ShowAbout()
            Dim second = OpenForm(Of AboutBox1)()
            Assert.NotNull(second)
            Assert.True(second.Visible)
            second.Close()
        End Using
    End Sub

End Class
