' Records each control's position, size and font size as fractions of its parent, then rescales
' the whole control tree to the parent's current size on request. Initialize walks the container
' depth-first and stores one ControlInfo per control in ctrlDict. ResizeControls walks the same
' tree and applies those fractions, so it must follow Initialize and only touches controls
' measured there. Both walks handle a parent before its children, so children are placed inside
' their parent's already updated bounds. Tag substrings such as EX_WIDTH or EX_FONT, in any letter
' case, exclude single adjustments, and EX_ALL excludes the control entirely.
Imports System.Windows.Forms

Public Class Resizer
    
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
        ''' Holds the font created by the latest ResizeControls pass. Only a font matching this
        ''' reference is disposed when it is replaced, so fonts the control had before are left
        ''' alone.
        ''' </summary>
        Public scaledFont As Font
    End Structure
    ''' <summary>
    ''' Keyed by the control itself, so duplicate or empty names keep their own entries. A second
    ''' Initialize call does not refresh measurements.
    ''' </summary>
    Private ctrlDict As Dictionary(Of Control, ControlInfo) = New Dictionary(Of Control, ControlInfo)

    Public Sub Initialize(ByVal thisCtrl As Control)
        For Each sbCtrl As Control In thisCtrl.Controls

            Try
                If Not IsNothing(sbCtrl.Parent) Then

                    Dim parentHeight = sbCtrl.Parent.Height
                    Dim parentWidth = sbCtrl.Parent.Width
                    Dim ctrlInfo As ControlInfo
                    ctrlInfo.name = sbCtrl.Name
                    ctrlInfo.parentName = sbCtrl.Parent.Name
                    ' Stores fractions of the parent's current size: Left 30 in a 600-pixel-wide
                    ' parent gives 0.05, which later becomes Left 48 in a 960-pixel-wide parent.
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
                ' The exception is only printed. The recursion below is outside the Try, so
                ' children of a control that failed are still measured.
                Debug.Print(ex.Message)
            End Try
            If sbCtrl.Controls.Count > 0 Then
                Initialize(sbCtrl)
            End If
        Next
    End Sub
    Public Sub ResizeControls(ByVal thisCtrl As Control)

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
                                    ' Scales the font from the size just applied: a control grown
                                    ' from 200x40 to 300x40 gets (1.5 + 1) / 2 = 1.25, so a 10 pt
                                    ' original becomes 12.5 pt. An original width or height of 0
                                    ' makes the Font constructor throw; the empty Catch below
                                    ' ignores that, and the size changes stay in place.
                                    wRatio = sbCtrl.Width / ctrlInfo.originalWidth
                                    hRatio = sbCtrl.Height / ctrlInfo.originalHeight
                                    fRatio = (wRatio + hRatio) / 2
                                    sbCtrl.Font = New Drawing.Font(MyFont.FontFamily, ctrlInfo.originalFontSize * fRatio, MyFont.Style)
                                    ' The font the last pass made for this control is released once
                                    ' the control holds the new one.
                                    If MyFont Is ctrlInfo.scaledFont AndAlso sbCtrl.Font IsNot MyFont Then MyFont.Dispose()
                                    ctrlInfo.scaledFont = sbCtrl.Font
                                    ' Writes the structure copy back so the next pass recognises
                                    ' scaledFont.
                                    ctrlDict(sbCtrl) = ctrlInfo
                                    Debug.Write(sbCtrl.Name & vbNewLine)

                                End If

                            End If
                        End If

                    Catch
                    End Try
                End If
            Catch ex As System.Exception
            End Try
            ' The recursion sits outside both Try blocks, so an error on one control never stops
            ' its subtree from being resized.
            If sbCtrl.Controls.Count > 0 Then
                ResizeControls(sbCtrl)
            End If
        Next

    End Sub
    
End Class
