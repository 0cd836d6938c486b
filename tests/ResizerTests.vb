''' <summary>
''' Resizer is checked by recording a form at 300x200, doubling it to 600x400 and comparing each
''' control's bounds and font size with the expected scaled values. AddControl builds buttons with a
''' 10-point font and an optional tag. RecordAndDouble runs Show, Initialize, the resize and
''' ResizeControls in that order, so Initialize sees the original layout. The expected values show
''' three things: each control scales by its own parent's growth, a tag flag holds back one part of
''' the scaling, and two controls with one name scale separately.
''' </summary>
Public Class ResizerTests

    Private Shared Function AddControl(parent As Control, name As String, bounds As Rectangle, Optional tag As String = Nothing) As Control
        Dim ctrl As New Button() With {.Name = name, .Bounds = bounds, .Tag = tag, .Font = New Font(FontFamily.GenericSansSerif, 10)}
        parent.Controls.Add(ctrl)
        Return ctrl
    End Function

    ' Records the form at 300x200, then doubles it and rescales.
    Private Shared Sub RecordAndDouble(host As Form, resizer As Resizer)
        host.Show()
        ' Initialize must run after Show and before the resize, because it records the layout that
        ' the later rescale is measured against.
        resizer.Initialize(host)
        host.Size = New Size(600, 400)
        resizer.ResizeControls(host)
    End Sub

    Private Shared Function NewHost() As Form
        Return New Form() With {.Size = New Size(300, 200), .StartPosition = FormStartPosition.Manual}
    End Function

    <Fact>
    Public Sub ControlsTakeTheSameFractionsOfTheirDirectParentAndScaleTheirFont()
        Using host = NewHost()
            Dim button = AddControl(host, "button", New Rectangle(30, 20, 60, 20))
            Dim panel As New Panel() With {.Name = "panel", .Bounds = New Rectangle(150, 100, 100, 80)}
            host.Controls.Add(panel)
            Dim child = AddControl(panel, "child", New Rectangle(10, 20, 40, 10))

            RecordAndDouble(host, New Resizer())

            ' Doubling both ways turns 30,20,60,20 into 60,40,120,40 and makes the 10-point font
            ' 20 points.
            Assert.Equal(New Rectangle(60, 40, 120, 40), button.Bounds)
            Assert.Equal(20.0F, button.Font.Size)
            ' The panel goes from 150,100,100,80 to 300,200,200,160, so it grows to twice its
            ' size.
            Assert.Equal(New Rectangle(300, 200, 200, 160), panel.Bounds)
            ' The child scales against the panel's new size, not the form's.
            Assert.Equal(New Rectangle(20, 40, 80, 20), child.Bounds)
            Assert.Equal(20.0F, child.Font.Size)
        End Using
    End Sub

    <Fact>
    Public Sub EachTagFlagLeavesItsPartAloneInAnyCase()
        Using host = NewHost()
            Dim start As New Rectangle(30, 20, 60, 20)
            Dim all = AddControl(host, "all", start, "Ex_All")
            Dim width = AddControl(host, "width", start, "ex_width")
            Dim height = AddControl(host, "height", start, "EX_HEIGHT")
            Dim top = AddControl(host, "top", start, "keep ex_Top")
            Dim left = AddControl(host, "left", start, "ex_left")
            Dim font = AddControl(host, "font", start, "EX_font")
            Dim both = AddControl(host, "both", start, "ex_top ex_font")

            RecordAndDouble(host, New Resizer())

            ' The Ex_All tag keeps both the bounds and the font as recorded, and the flag matches
            ' in any letter case.
            Assert.Equal(start, all.Bounds)
            Assert.Equal(10.0F, all.Font.Size)
            ' The font follows the new size: width kept, height doubled gives 1.5 times.
            Assert.Equal(New Rectangle(60, 40, 60, 40), width.Bounds)
            Assert.Equal(15.0F, width.Font.Size)
            Assert.Equal(New Rectangle(60, 40, 120, 20), height.Bounds)
            ' The tag 'keep ex_Top' still matches, so the flag may appear anywhere in the tag. Top
            ' stays at 20 while the rest doubles.
            Assert.Equal(New Rectangle(60, 20, 120, 40), top.Bounds)
            Assert.Equal(New Rectangle(30, 40, 120, 40), left.Bounds)
            Assert.Equal(New Rectangle(60, 40, 120, 40), font.Bounds)
            ' The ex_font flag keeps the font at 10 points while the bounds double as usual.
            Assert.Equal(10.0F, font.Font.Size)
            Assert.Equal(New Rectangle(60, 20, 120, 40), both.Bounds)
            ' Two flags in one tag both apply: top stays at 20 and the font stays at 10 points.
            Assert.Equal(10.0F, both.Font.Size)
        End Using
    End Sub

    <Fact>
    Public Sub TwoControlsWithOneNameEachKeepTheirOwnEntry()
        Using host = NewHost()
            Dim first = AddControl(host, "same", New Rectangle(30, 20, 60, 20))
            Dim second = AddControl(host, "same", New Rectangle(150, 100, 30, 40))

            RecordAndDouble(host, New Resizer())

            Assert.Equal(New Rectangle(60, 40, 120, 40), first.Bounds)
            ' The second control goes from 150,100,30,40 to 300,200,60,80 by its own recorded
            ' values, not those of the first control with the same name.
            Assert.Equal(New Rectangle(300, 200, 60, 80), second.Bounds)
        End Using
    End Sub

End Class
