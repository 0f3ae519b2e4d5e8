' Recolors a form and the controls nested in it. Backgrounds that still equal the form's starting
' color take a new default color, a panel named pnlHeader takes a new header color, and DotNetBar
' buttons get a style chosen by the theme. ApplyTheme passes the form to the Form overload of
' UpdateControlColors. That overload sends each direct child to the Control overload with the
' form's current color as the baseline, and the Control overload recurses through the descendants
' with that same baseline. Each method catches and discards exceptions, so an error ends the work
' only for the control where it happens, and its siblings are still processed.
Option Strict On
Option Explicit On 

Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls

Namespace FtpUtility

    Module ThemeApplier

        ''' <summary>
        ''' Passing Color.Transparent as defaultFormBackColor turns off the background resets in the
        ''' Control overload, and passing it as newHeaderBackColor turns off header recoloring.
        ''' </summary>
        Friend Sub ApplyTheme(ByVal theParentForm As System.Windows.Forms.Form, ByVal defaultFormBackColor As Color, ByVal newHeaderBackColor As Color, ByVal theTheme As AltaLia.clsPublic.ButtonTheme)
            Try
                ' Updates the control colors for all controls on theParentForm using the given parameters
                ' defaultFormBackColor is the default background color of unupdated controls
                ' newHeaderBackColor is the background color for the header panel
                ' theTheme is the theme to apply to the buttons

                UpdateControlColors(theParentForm, defaultFormBackColor, newHeaderBackColor, theTheme)
            Catch ex As Exception
                ' Eat the exception
            End Try
        End Sub

        ''' <summary>
        ''' The form's own BackColor is read again for each child and is changed only after the
        ''' loop. Setting it first would make the baseline equal the new color, and untouched
        ''' children would no longer be recognised.
        ''' </summary>
        Private Sub UpdateControlColors(theParentControl As System.Windows.Forms.Form, defaultFormBackColor As Color, newHeaderBackColor As Color, theTheme As AltaLia.clsPublic.ButtonTheme)
            Dim ctlChild As Control

            Try

                If Not theParentControl Is Nothing Then
                    ' Recursively call this sub to update all of the children of theparentcontrol
                    For Each ctlChild In theParentControl.Controls
                        UpdateControlColors(ctlChild, theParentControl.BackColor, defaultFormBackColor, newHeaderBackColor, theTheme)
                    Next ctlChild

                    theParentControl.BackColor = defaultFormBackColor
                End If
            Catch ex As Exception
                ' Eat the exception
            End Try
        End Sub

        ''' <summary>
        ''' childOriginalBackColor is the form's starting color at every depth. A nested control is
        ''' therefore reset only if it matches the form, not if it matches its own parent.
        ''' </summary>
        Private Sub UpdateControlColors(theControl As Control, childOriginalBackColor As Color, defaultFormBackColor As Color, newHeaderBackColor As Color, theTheme As AltaLia.clsPublic.ButtonTheme)
            Dim buttonColorTable As eButtonColor
            Dim buttonStyle As eDotNetBarStyle
            Dim headerBackColor As Color

            Dim objGroupBox As GroupPanel
            Dim buttonX As ButtonX
            Dim tabPage As System.Windows.Forms.TabPage
            Dim originalChildBackColor As Color
            Dim innerLoopControl As Control
            Dim originalBackColor As Color


            Try

                If Not theControl Is Nothing Then

                    ' Initialize to the default theme
                    buttonColorTable = eButtonColor.OrangeWithBackground
                    buttonStyle = eDotNetBarStyle.Office2007

                    headerBackColor = Color.Transparent


                    ' Gray changes only the style to Office2000 and keeps the orange color table.
                    Select Case theTheme
                        Case AltaLia.clsPublic.ButtonTheme.Blue
                            ' Blue
                            buttonColorTable = eButtonColor.BlueWithBackground
                        Case AltaLia.clsPublic.ButtonTheme.Gray
                            ' Gray
                            buttonStyle = eDotNetBarStyle.Office2000
                        Case AltaLia.clsPublic.ButtonTheme.Orange
                            ' Orange
                            buttonColorTable = eButtonColor.OrangeWithBackground
                    End Select

                    ' Taken before the reset below, which may already change it.
                    originalBackColor = theControl.BackColor

                    ' Example: the form is White and the default is LightGray. A child that is
                    ' still White becomes LightGray, while a child set to Yellow keeps its color.
                    If defaultFormBackColor <> Color.Transparent Then
                        If theControl.BackColor = childOriginalBackColor Then
                            ' Only update the background color if it was unmodified
                            theControl.BackColor = defaultFormBackColor
                        End If
                    End If

                    ' Select Case True runs only the first branch whose TypeOf test holds. A
                    ' GroupPanel is handled only after it passes the Panel test.
                    Select Case True
                        Case TypeOf theControl Is System.Windows.Forms.Panel
                            If TypeOf theControl Is GroupPanel Then
                                ' The default for groupbox is the form background color
                                objGroupBox = CType(theControl, GroupPanel)

                                If objGroupBox.Style.BackColor = childOriginalBackColor Then
                                    objGroupBox.Style.BackColor = defaultFormBackColor
                                End If

                                If objGroupBox.Style.BackColor2 = childOriginalBackColor Then
                                    objGroupBox.Style.BackColor2 = defaultFormBackColor
                                End If

                                ' The group panel's text color is set to black whatever the theme
                                ' is.
                                objGroupBox.Style.TextColor = Color.Black

                            ElseIf newHeaderBackColor <> Color.Transparent Then
                                ' The header is found by its Name, compared without regard to
                                ' case. Setting headerBackColor marks this call as the header call
                                ' for the child loop below.
                                If String.Compare(theControl.Name, "pnlHeader", True) = 0 Then
                                    ' Remember the original header color
                                    If headerBackColor = Color.Transparent Then
                                        headerBackColor = originalBackColor
                                    End If

                                    theControl.BackColor = newHeaderBackColor
                                End If
                            End If

                        Case TypeOf theControl Is ButtonX
                            buttonX = CType(theControl, ButtonX)
                            buttonX.ColorTable = buttonColorTable
                            buttonX.Style = buttonStyle
                            ' ThemeAware is True only for the Office2000 style that the Gray theme
                            ' selects.
                            buttonX.ThemeAware = buttonStyle = eDotNetBarStyle.Office2000
                        Case TypeOf theControl Is System.Windows.Forms.TabControl
                            If defaultFormBackColor <> Color.Transparent Then
                                ' Tab pages get the same reset as other controls, using the same
                                ' baseline.
                                For Each tabPage In CType(theControl, System.Windows.Forms.TabControl).TabPages
                                    If tabPage.BackColor = childOriginalBackColor Then
                                        ' Only update the background color if it was unmodified
                                        tabPage.BackColor = defaultFormBackColor
                                    End If
                                Next tabPage
                            End If
                    End Select

                    If theControl.HasChildren Then
                        For Each innerLoopControl In theControl.Controls
                            ' The child's color is read before the recursive call, because that
                            ' call may already reset it.
                            originalChildBackColor = innerLoopControl.BackColor

                            ' recursively search for matching controls
                            UpdateControlColors(innerLoopControl, childOriginalBackColor, defaultFormBackColor, newHeaderBackColor, theTheme)

                            ' headerBackColor is not Transparent only when this control is the
                            ' recolored header and its original color was not Transparent. In that
                            ' case, children that shared the header's original color follow it to
                            ' newHeaderBackColor, for example a DarkBlue label on a DarkBlue
                            ' header. Children with other colors keep theirs.
                            If headerBackColor <> Color.Transparent Then
                                ' If the general pnlHeader was updated with headerBackColor
                                If newHeaderBackColor <> Color.Transparent Then
                                    If originalChildBackColor = headerBackColor Then
                                        innerLoopControl.BackColor = newHeaderBackColor
                                    End If
                                End If
                            End If
                        Next innerLoopControl

                    End If
                End If
            Catch ex As Exception
                ' Eat the exception
            End Try
        End Sub

    End Module

End Namespace
