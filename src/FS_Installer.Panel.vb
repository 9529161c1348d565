' Shows, hides and positions the installer form's option sections according to the selected
' simulator, the detected add-on flags and the configured scenery, AI and aircraft strings,
' centring each row in the form's client area. The compatibility panel chooses between a row of
' radio buttons and a row of check boxes and returns a Y position. The optional scenery, custom AI
' and VIVA routines each take a running Y value plus a vertical gap, place their section at that
' height and return the Y the next section should start from, so their output chains from one
' section to the next. ChooseFolder fills a text box from a folder browser.
Partial Public Class FS_Installer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Centres the compatibility label and its group box as one pair, then lays out the add-on
    ''' choices either as radio buttons inside gbCompatibility_Addons or, when multiple
    ''' compatibility is selected, as free check boxes. It returns the group box top in radio mode,
    ''' or the check-box row Y in check-box mode.
    ''' </summary>
    Private Function ConfigurePanel_Compatibility() As Integer

        ' The pair is the label, a 10-pixel gap and the group box. For example, with a client
        ' width of 600, a label of 100 and a group box of 200, the left edge is (600 - 310) / 2 =
        ' 145. The "/" gives a Double that is rounded on assignment, unlike the "\" used
        ' elsewhere, which truncates.
        Dim nX As Integer = (Me.ClientSize.Width - (lblCompatibility.Width + 10 + gbCompatibility.Width)) / 2

        lblCompatibility.Location = New Point(nX, lblCompatibility.Location.Y)

        gbCompatibility.Location = New Point(nX + lblCompatibility.Width + 10, gbCompatibility.Location.Y)

        ' Radio buttons and check boxes are mutually exclusive: single-choice mode shows the group
        ' box and multiple mode shows the check boxes.
        gbCompatibility_Addons.Visible = Not rbCompatibility_Multiple.Checked

        ' PNW is offered only for FSX, while BC Roads and EVI are hidden for FSX. The combined BC
        ' Roads and EVI choice needs both flags.
        rbPNW.Visible = rbFSX.Checked

        rbVanPlus.Visible = bVanPlus And (Not rbCompatibility_Multiple.Checked)

        rbVicPlus.Visible = bVicPlus And (Not rbCompatibility_Multiple.Checked)

        rbBCRoads.Visible = bBCRoads And (Not rbCompatibility_Multiple.Checked) And (Not rbFSX.Checked)

        rbEVI.Visible = bEVI And (Not rbCompatibility_Multiple.Checked) And (Not rbFSX.Checked)

        rbBCRoads_and_EVI.Visible = bBCRoads And bEVI And (Not rbCompatibility_Multiple.Checked) And (Not rbFSX.Checked)

        ' In multiple mode the check boxes repeat the radio rules. The UT box is the only one that
        ' appears without an add-on flag.
        chkUT.Visible = rbCompatibility_Multiple.Checked
        chkPNW.Visible = rbCompatibility_Multiple.Checked And rbFSX.Checked
        chkVanPlus.Visible = bVanPlus And rbCompatibility_Multiple.Checked
        chkVicPlus.Visible = bVicPlus And rbCompatibility_Multiple.Checked
        chkBCRoads.Visible = bBCRoads And rbCompatibility_Multiple.Checked And (Not rbFSX.Checked)
        chkEVI.Visible = bEVI And rbCompatibility_Multiple.Checked And (Not rbFSX.Checked)

        Dim nY As Integer

        If gbCompatibility_Addons.Visible Then

            nY = rbDefault.Location.Y
            ' The UT caption depends on the simulator. IIf evaluates both strings and returns an
            ' Object that is converted to the Text string.
            rbUT.Text = IIf(rbFSX.Checked, "UTX - Canada", "UT - Can/Aka")
            ' This first pass only measures the group's inner width, with a 10-pixel left margin
            ' and SPACING_RB between buttons. For example, if rbDefault is 80, rbUT is 100,
            ' SPACING_RB is 20 and no add-on is visible, the width is 10 + 80 + 20 + 100 = 210.
            nX = 10 + rbDefault.Width + SPACING_RB + rbUT.Width
            If rbPNW.Visible Then
                nX += (SPACING_RB + rbPNW.Width)
            End If
            If rbVanPlus.Visible Then
                nX += (SPACING_RB + rbVanPlus.Width)
            End If
            If rbVicPlus.Visible Then
                nX += (SPACING_RB + rbVicPlus.Width)
            End If
            If rbBCRoads.Visible Then
                nX += (SPACING_RB + rbBCRoads.Width)
            End If
            If rbEVI.Visible Then
                nX += (SPACING_RB + rbEVI.Width)
            End If
            If rbBCRoads_and_EVI.Visible Then
                nX += (SPACING_RB + rbBCRoads_and_EVI.Width)
            End If
            ' Adds a right margin equal to the left one, so the example above gives a group width
            ' of 220.
            gbCompatibility_Addons.Width = nX + 10

            ' This second pass places the buttons in the same order and with the same spacing as
            ' the measuring pass. If the two passes disagree, the last button would overflow or
            ' leave a gap.
            rbDefault.Location = New Point(10, nY)
            nX = 10 + rbDefault.Width + SPACING_RB
            rbUT.Location = New Point(nX, nY)
            nX += (rbUT.Width + SPACING_RB)
            If rbPNW.Visible Then
                rbPNW.Location = New Point(nX, nY)
                nX += (rbPNW.Width + SPACING_RB)
            End If
            If rbVanPlus.Visible Then
                rbVanPlus.Location = New Point(nX, nY)
                nX += (rbVanPlus.Width + SPACING_RB)
            End If
            If rbVicPlus.Visible Then
                rbVicPlus.Location = New Point(nX, nY)
                nX += (rbVicPlus.Width + SPACING_RB)
            End If
            If rbBCRoads.Visible Then
                rbBCRoads.Location = New Point(nX, nY)
                nX += (rbBCRoads.Width + SPACING_RB)
            End If
            If rbEVI.Visible Then
                rbEVI.Location = New Point(nX, nY)
                nX += (rbEVI.Width + SPACING_RB)
            End If
            If rbBCRoads_and_EVI.Visible Then
                ' rbDefault.Location.Y was just set to nY, so this row matches the other buttons.
                rbBCRoads_and_EVI.Location = New Point(nX, rbDefault.Location.Y)
                nX += (rbBCRoads_and_EVI.Width + SPACING_RB)
            End If

            ' The group can only be centred after its width has been set above.
            gbCompatibility_Addons.Location = New Point((Me.ClientSize.Width - gbCompatibility_Addons.Width) \ 2, gbCompatibility_Addons.Location.Y)

            nY = gbCompatibility_Addons.Location.Y

        Else

            ' In multiple mode the check boxes sit one SPACING_CHK below the compatibility label,
            ' since there is no group box.
            nY = lblCompatibility.Location.Y + SPACING_CHK

            chkUT.Text = IIf(rbFSX.Checked, "UTX - Canada", "UT - Can/Aka")
            ' The check-box row has no margins because it is centred directly in the form. chkUT
            ' always starts the total.
            nX = chkUT.Width
            If chkPNW.Visible Then
                nX += (SPACING_CHK + chkPNW.Width)
            End If
            If chkVanPlus.Visible Then
                nX += (SPACING_CHK + chkVanPlus.Width)
            End If
            If chkVicPlus.Visible Then
                nX += (SPACING_CHK + chkVicPlus.Width)
            End If
            If chkBCRoads.Visible Then
                nX += (SPACING_CHK + chkBCRoads.Width)
            End If
            If chkEVI.Visible Then
                nX += (SPACING_CHK + chkEVI.Width)
            End If

            ' Centring the first box with the full row width lets every later box simply follow at
            ' SPACING_CHK intervals.
            chkUT.Location = New Point((Me.ClientSize.Width - nX) \ 2, nY)

            nX = chkUT.Location.X + chkUT.Width + SPACING_CHK
            If chkPNW.Visible Then
                chkPNW.Location = New Point(nX, nY)
                nX += (chkPNW.Width + SPACING_CHK)
            End If
            If chkVanPlus.Visible Then
                chkVanPlus.Location = New Point(nX, nY)
                nX += (chkVanPlus.Width + SPACING_CHK)
            End If
            If chkVicPlus.Visible Then
                chkVicPlus.Location = New Point(nX, nY)
                nX += (chkVicPlus.Width + SPACING_CHK)
            End If
            If chkBCRoads.Visible Then
                chkBCRoads.Location = New Point(nX, nY)
                nX += (chkBCRoads.Width + SPACING_CHK)
            End If
            If chkEVI.Visible Then
                chkEVI.Location = New Point(nX, nY)
                nX += (chkEVI.Width + SPACING_CHK)
            End If

        End If

        Return nY

    End Function

    ''' <summary>
    ''' Shows the optional scenery, static aircraft and lights controls that have non-empty
    ''' configuration strings, and when bCheck is set resets their ticks to defaults. It then
    ''' centres the boxes in one row, or two rows when they are too wide, starting nVSpace below
    ''' nY_Base. It returns the Y of the last row placed, or nY_Base unchanged when the section
    ''' label is hidden.
    ''' </summary>
    Private Function ConfigurePanel_OptionalScenery(ByVal bCheck As Boolean, ByVal nY_Base As Integer, ByVal nVSpace As Integer) As Integer

        ' Only the first scenery and first static aircraft strings decide whether the section
        ' heading appears.
        lblOptionalScenery.Visible = (SCENERY_1 <> "") Or (STATIC_AC_1 <> "")
        lblLights.Visible = bCYYJ
        gbLights.Visible = bCYYJ
        chkAutoGates.Visible = bCYYJ
        chkAutoJetways.Visible = bCYYJ
        chkOptionalScenery_1.Visible = (SCENERY_1 <> "")
        chkOptionalScenery_2.Visible = (SCENERY_2 <> "")
        chkOptionalScenery_3.Visible = (SCENERY_3 <> "")
        chkOptionalScenery_4.Visible = (SCENERY_4 <> "")
        chkOptionalScenery_5.Visible = (SCENERY_5 <> "")
        chkOptionalScenery_6.Visible = (SCENERY_6 <> "")
        chkStaticAC_1.Visible = (STATIC_AC_1 <> "")
        chkStaticAC_2.Visible = (STATIC_AC_2 <> "")
        chkStaticAC_3.Visible = (STATIC_AC_3 <> "")
        chkStaticAC_4.Visible = (STATIC_AC_4 <> "")

        If bCheck Then

            ' The defaults tick every visible box. Auto gates is ticked only for FS9 and auto
            ' jetways only for FSX, and both only when bCYYJ is set.
            rbLights_Custom.Checked = bCYYJ
            chkAutoGates.Checked = bCYYJ And rbFS9.Checked
            chkAutoJetways.Checked = bCYYJ And rbFSX.Checked
            chkOptionalScenery_1.Checked = chkOptionalScenery_1.Visible
            chkOptionalScenery_2.Checked = chkOptionalScenery_2.Visible
            chkOptionalScenery_3.Checked = chkOptionalScenery_3.Visible
            chkOptionalScenery_4.Checked = chkOptionalScenery_4.Visible
            chkOptionalScenery_5.Checked = chkOptionalScenery_5.Visible
            chkOptionalScenery_6.Checked = chkOptionalScenery_6.Visible
            chkStaticAC_1.Checked = chkStaticAC_1.Visible
            chkStaticAC_2.Checked = chkStaticAC_2.Visible
            chkStaticAC_3.Checked = chkStaticAC_3.Visible
            chkStaticAC_4.Checked = chkStaticAC_4.Visible

        End If

        ' When the heading is hidden nothing is moved, so the caller gets its nY_Base back.
        If lblOptionalScenery.Visible Then

            Dim bOneRow As Boolean
            Dim nX As Integer
            Dim nW_Scenery As Integer
            Dim nW_StaticAC As Integer
            Dim nHM As Integer

            ' The text is rebuilt from the base words on every call, so the static aircraft suffix
            ' cannot be appended twice.
            lblOptionalScenery.Text = "Optional Scenery"
            If STATIC_AC_1 <> "" Then
                lblOptionalScenery.Text += " and Static Aircraft"
            End If

            nY_Base += nVSpace
            lblOptionalScenery.Location = New Point((Me.ClientSize.Width - lblOptionalScenery.Width) \ 2, nY_Base)

            nY_Base += SPACING_RB

            ' nHM is how far the lights block must move up so that lblLights sits SPACING_RB below
            ' the heading. Moving all four lights controls by the same amount keeps their designer
            ' layout. The extra SPACING_RB then puts the check boxes below that lights row.
            nHM = lblLights.Location.Y - lblOptionalScenery.Location.Y - SPACING_RB

            If bCYYJ Then
                lblLights.Location = New Point(lblLights.Location.X, lblLights.Location.Y - nHM)
                gbLights.Location = New Point(gbLights.Location.X, gbLights.Location.Y - nHM)
                chkAutoGates.Location = New Point(chkAutoGates.Location.X, chkAutoGates.Location.Y - nHM)
                chkAutoJetways.Location = New Point(chkAutoJetways.Location.X, chkAutoJetways.Location.Y - nHM)
                nY_Base += SPACING_RB
            End If

            nW_Scenery = 0
            ' The width counts boxes 2 to 6 only when box 1 is visible. A zero total later means
            ' no scenery row is placed.
            If chkOptionalScenery_1.Visible Then
                nW_Scenery = chkOptionalScenery_1.Width
                If chkOptionalScenery_2.Visible Then
                    nW_Scenery += (SPACING_CHK + chkOptionalScenery_2.Width)
                End If
                If chkOptionalScenery_3.Visible Then
                    nW_Scenery += (SPACING_CHK + chkOptionalScenery_3.Width)
                End If
                If chkOptionalScenery_4.Visible Then
                    nW_Scenery += (SPACING_CHK + chkOptionalScenery_4.Width)
                End If
                If chkOptionalScenery_5.Visible Then
                    nW_Scenery += (SPACING_CHK + chkOptionalScenery_5.Width)
                End If
                If chkOptionalScenery_6.Visible Then
                    nW_Scenery += (SPACING_CHK + chkOptionalScenery_6.Width)
                End If
            End If

            nW_StaticAC = 0
            If chkStaticAC_1.Visible Then
                nW_StaticAC = chkStaticAC_1.Width
                If chkStaticAC_2.Visible Then
                    nW_StaticAC += (SPACING_CHK + chkStaticAC_2.Width)
                End If
                If chkStaticAC_3.Visible Then
                    nW_StaticAC += (SPACING_CHK + chkStaticAC_3.Width)
                End If
                If chkStaticAC_4.Visible Then
                    nW_StaticAC += (SPACING_CHK + chkStaticAC_4.Width)
                End If
            End If

            ' Both groups share one row when their combined width is
            ' under three quarters of the client width. For example, with a client width of 800
            ' the limit is 600, so 300 + 250 = 550 stays on one row.
            bOneRow = (nW_Scenery + nW_StaticAC) < (Me.ClientSize.Width * 0.75)

            ' nX is the width used for centring. In one-row mode it covers both groups and the gap
            ' between them.
            nX = nW_Scenery
            If bOneRow Then
                nX += (SPACING_CHK + nW_StaticAC)
            End If

            If nW_Scenery > 0 Then

                ' The remaining scenery boxes are placed one after another. The chain is nested,
                ' so placement stops at the first hidden box.
                chkOptionalScenery_1.Location = New Point((Me.ClientSize.Width - nX) \ 2, nY_Base)

                nX = chkOptionalScenery_1.Location.X + chkOptionalScenery_1.Width + SPACING_CHK

                If chkOptionalScenery_2.Visible Then
                    chkOptionalScenery_2.Location = New Point(nX, nY_Base)
                    nX += (chkOptionalScenery_2.Width + SPACING_CHK)
                    If chkOptionalScenery_3.Visible Then
                        chkOptionalScenery_3.Location = New Point(nX, nY_Base)
                        nX += (chkOptionalScenery_3.Width + SPACING_CHK)
                        If chkOptionalScenery_4.Visible Then
                            chkOptionalScenery_4.Location = New Point(nX, nY_Base)
                            nX += (chkOptionalScenery_4.Width + SPACING_CHK)
                            If chkOptionalScenery_5.Visible Then
                                chkOptionalScenery_5.Location = New Point(nX, nY_Base)
                                nX += (chkOptionalScenery_5.Width + SPACING_CHK)
                                If chkOptionalScenery_6.Visible Then
                                    chkOptionalScenery_6.Location = New Point(nX, nY_Base)
                                    nX += (chkOptionalScenery_6.Width + SPACING_CHK)
                                End If
                            End If
                        End If
                    End If
                End If

            End If

            If nW_StaticAC > 0 Then

                If Not bOneRow Then

                    ' Two-row mode puts the static aircraft boxes one SPACING_RB lower and centres
                    ' them on their own.
                    nY_Base += SPACING_RB
                    chkStaticAC_1.Location = New Point((Me.ClientSize.Width - nW_StaticAC) \ 2, nY_Base)
                    nX = chkStaticAC_1.Location.X + chkStaticAC_1.Width + SPACING_CHK

                Else

                    ' Continues from the right edge of the last scenery box plus SPACING_CHK, or is
                    ' centred when there is no scenery box.
                    If nW_Scenery = 0 Then nX = (Me.ClientSize.Width - nW_StaticAC) \ 2
                    chkStaticAC_1.Location = New Point(nX, nY_Base)
                    nX += (chkStaticAC_1.Width + SPACING_CHK)

                End If

                ' As with scenery, each static box is placed only if every earlier box in the
                ' chain is visible.
                If chkStaticAC_2.Visible Then
                    chkStaticAC_2.Location = New Point(nX, nY_Base)
                    nX += (chkStaticAC_2.Width + SPACING_CHK)
                    If chkStaticAC_3.Visible Then
                        chkStaticAC_3.Location = New Point(nX, nY_Base)
                        nX += (chkStaticAC_3.Width + SPACING_CHK)
                        If chkStaticAC_4.Visible Then
                            chkStaticAC_4.Location = New Point(nX, nY_Base)
                            nX += (chkStaticAC_4.Width + SPACING_CHK)
                        End If
                    End If
                End If

            End If

        End If

        ' In two-row mode this is the second row's Y, so the next section starts below it.
        Return nY_Base

    End Function

    ''' <summary>
    ''' Shows the custom AI, VFC and aircraft-install controls according to the configured AI
    ''' strings and the AIRCRAFT and bCYYJ flags, ticks every visible custom AI box, and moves the
    ''' block to start nVSpace below nY_Base. It returns the Y for the next section.
    ''' </summary>
    Private Function ConfigurePanel_CustomAI(ByVal nY_Base As Integer, ByVal nVSpace As Integer) As Integer

        lblAI.Visible = (CUSTOM_AI_1 <> "") Or AIRCRAFT Or bCYYJ
        ' With bCYYJ all three custom AI boxes show even when their strings are empty, and they
        ' get fixed captions below.
        chkCustomAI_1.Visible = (CUSTOM_AI_1 <> "") Or bCYYJ
        chkCustomAI_2.Visible = (CUSTOM_AI_2 <> "") Or bCYYJ
        chkCustomAI_3.Visible = (CUSTOM_AI_3 <> "") Or bCYYJ
        chkAI_VFC.Visible = bCYYJ
        lblAI_VFC_Models.Visible = bCYYJ
        gbAI_VFC_Models.Visible = bCYYJ
        rbAI_VFC_HTAI.Visible = bCYYJ
        rbAI_VFC_Stock.Visible = bCYYJ
        lblAI_VFC_TNG.Visible = bCYYJ
        chkAI_VFC_TNG_152.Visible = bCYYJ
        chkAI_VFC_TNG_172.Visible = bCYYJ
        chkInstallACs.Visible = AIRCRAFT
        tbPath_AC.Visible = AIRCRAFT
        btnPath_AC.Visible = AIRCRAFT

        chkCustomAI_1.Checked = chkCustomAI_1.Visible
        chkCustomAI_2.Checked = chkCustomAI_2.Visible
        chkCustomAI_3.Checked = chkCustomAI_3.Visible

        If chkCustomAI_1.Visible Or AIRCRAFT Or bCYYJ Then

            Dim nW As Integer
            Dim nY As Integer

            ' nY is read before lblAI moves, and is its old position plus SPACING_RB. Each bCYYJ
            ' control keeps its offset from that reference. For example, if lblAI was at 300 and
            ' SPACING_RB is 20, nY is 320; a box at 345 with nY_Base 500 moves to 500 + (345 -
            ' 320) = 525.
            nY = lblAI.Location.Y + SPACING_RB
            nY_Base += nVSpace
            lblAI.Location = New Point((Me.ClientSize.Width - lblAI.Width) \ 2, nY_Base)

            nY_Base += SPACING_RB

            If bCYYJ Then
                chkCustomAI_1.Text = "GA"
                chkCustomAI_2.Text = "Military"
                chkCustomAI_3.Text = "Courier"
                chkCustomAI_1.Checked = True
                chkCustomAI_2.Checked = True
                chkCustomAI_3.Checked = True
                chkAI_VFC.Checked = True
                rbAI_VFC_Stock.Checked = True
                chkCustomAI_1.Location = New Point(chkCustomAI_1.Location.X, nY_Base + (chkCustomAI_1.Location.Y - nY))
                chkCustomAI_2.Location = New Point(chkCustomAI_2.Location.X, nY_Base + (chkCustomAI_2.Location.Y - nY))
                chkCustomAI_3.Location = New Point(chkCustomAI_3.Location.X, nY_Base + (chkCustomAI_3.Location.Y - nY))
                chkAI_VFC.Location = New Point(chkAI_VFC.Location.X, nY_Base + (chkAI_VFC.Location.Y - nY))
                lblAI_VFC_Models.Location = New Point(lblAI_VFC_Models.Location.X, nY_Base + (lblAI_VFC_Models.Location.Y - nY))
                gbAI_VFC_Models.Location = New Point(gbAI_VFC_Models.Location.X, nY_Base + (gbAI_VFC_Models.Location.Y - nY))
                lblAI_VFC_TNG.Location = New Point(lblAI_VFC_TNG.Location.X, nY_Base + (lblAI_VFC_TNG.Location.Y - nY))
                chkAI_VFC_TNG_152.Location = New Point(chkAI_VFC_TNG_152.Location.X, nY_Base + (chkAI_VFC_TNG_152.Location.Y - nY))
                chkAI_VFC_TNG_172.Location = New Point(chkAI_VFC_TNG_172.Location.X, nY_Base + (chkAI_VFC_TNG_172.Location.Y - nY))
                ' The next section starts from the third custom AI box's row, not from the bottom
                ' of the VFC controls.
                nY_Base = chkCustomAI_3.Location.Y
            ElseIf chkCustomAI_1.Visible Then
                nW = chkCustomAI_1.Width
                If chkCustomAI_2.Visible Then
                    nW += (SPACING_CHK + chkCustomAI_2.Width)
                End If
                If chkCustomAI_3.Visible Then
                    nW += (SPACING_CHK + chkCustomAI_3.Width)
                End If
                chkCustomAI_1.Location = New Point((Me.ClientSize.Width - nW) \ 2, nY_Base)
                Dim nLeft As Integer = chkCustomAI_1.Location.X + chkCustomAI_1.Width + SPACING_CHK
                If chkCustomAI_2.Visible Then
                    chkCustomAI_2.Location = New Point(nLeft, nY_Base)
                    nLeft += (chkCustomAI_2.Width + SPACING_CHK)
                    If chkCustomAI_3.Visible Then
                        chkCustomAI_3.Location = New Point(nLeft, nY_Base)
                        nLeft += (chkCustomAI_3.Width + SPACING_CHK)
                    End If
                End If
            End If

            If AIRCRAFT Then
                ' The aircraft row goes one SPACING_CHK below the current base. The path box and
                ' its button keep their offset from chkInstallACs, found through its old Y in nY.
                nY_Base += SPACING_CHK
                nY = chkInstallACs.Location.Y
                chkInstallACs.Location = New Point(chkInstallACs.Location.X, nY_Base)
                tbPath_AC.Location = New Point(tbPath_AC.Location.X, nY_Base + tbPath_AC.Location.Y - nY)
                btnPath_AC.Location = New Point(btnPath_AC.Location.X, nY_Base + btnPath_AC.Location.Y - nY)
            End If

        End If

        ' When no AI or aircraft item is shown, nY_Base is returned unchanged.
        Return nY_Base

    End Function

    ''' <summary>
    ''' With bCYYJ, moves the VIVA block so its label starts nVSpace below nY_Base, centring the
    ''' label and keeping every other control's offset from the label's old Y. Otherwise it hides
    ''' the block and leaves nY_Base unchanged.
    ''' </summary>
    Private Function ConfigurePanel_VIVA(ByVal nY_Base As Integer, ByVal nVSpace As Integer) As Integer

        Dim nY As Integer

        If bCYYJ Then

            nY = lblVIVA.Location.Y
            nY_Base += nVSpace
            lblVIVA.Location = New Point((Me.ClientSize.Width - lblVIVA.Width) \ 2, nY_Base)
            chkVIVA.Location = New Point(chkVIVA.Location.X, nY_Base + chkVIVA.Location.Y - nY)
            tbPath_VIVA.Location = New Point(tbPath_VIVA.Location.X, nY_Base + tbPath_VIVA.Location.Y - nY)
            btnPath_VIVA.Location = New Point(btnPath_VIVA.Location.X, nY_Base + btnPath_VIVA.Location.Y - nY)
            lblVIVA_Version.Location = New Point(lblVIVA_Version.Location.X, nY_Base + lblVIVA_Version.Location.Y - nY)
            gbVIVA_Version.Location = New Point(gbVIVA_Version.Location.X, nY_Base + gbVIVA_Version.Location.Y - nY)
            rbViva_Org.Checked = False
            ' The returned Y is the version label's new row, which is where the next section would
            ' start.
            nY_Base = lblVIVA_Version.Location.Y

        Else

            lblVIVA.Visible = False
            chkVIVA.Visible = False
            tbPath_VIVA.Visible = False
            btnPath_VIVA.Visible = False
            lblVIVA_Version.Visible = False
            gbVIVA_Version.Visible = False

        End If

        Return nY_Base

    End Function

    ''' <summary>
    ''' Lets the user pick a folder, starting at sStart, and writes the choice into tbFolder. The
    ''' text box is left as it was on cancel or when no path comes back.
    ''' </summary>
    Public Sub ChooseFolder(ByVal tbFolder As TextBox, ByVal sStart As String, ByVal fShowNew As Boolean)

        Dim fd As New FolderBrowserDialog
        fd.SelectedPath = sStart

        ' When fShowNew is False the property is left at the dialog's own default rather than
        ' being set to False.
        If fShowNew Then
            fd.ShowNewFolderButton = True
        End If

        If fd.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim sPath As String = fd.SelectedPath
            If sPath <> "" Then
                tbFolder.Text = sPath
            End If
        End If
        ' The dialog is disposed on both the OK and the cancel path.
        fd.Dispose()

    End Sub

End Class
