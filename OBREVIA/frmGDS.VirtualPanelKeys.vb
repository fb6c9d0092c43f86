' Turns mouse positions over the virtual front-panel image into control descriptors and resets the
' logic-analyzer and long-memory views. Get3KVP, Get2KAVP and Get1KVP each hold one panel layout
' as pixel rectangles and return strings such as "KNOB,CH1_VOLT,-1", "BUTTON,ZOOM" or
' "FUNCTION_KEY,F3". The mouse handlers get those strings through GetVP. MouseMove uses the first
' field to pick the cursor. MouseWheel sends knob turns to the scope through g_DSO and then calls
' VPRead3K. DeleteLA and DeleteLongMemory clear the shared trace collections and return their
' charts and controls to the state before a read.
Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms
Imports DSODriver.CDSO
Imports System.Math
Imports System.Xml.XPath

Partial Public Class frmGDS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Hit-tests one pixel against a panel layout whose branches depend on g_DSO.IsDSO3K2H and
    ''' g_DSO.IsDSO3K4H. Every region is a separate If with no ElseIf, so all tests run and, where
    ''' rectangles overlap, the last match wins. Bounds are strict, so border pixels match nothing.
    ''' Knobs are split in two at a middle column: the left part gives step -1 and the right part,
    ''' which includes the split column, gives 1. For example (530, 70) falls in the y 53..99 knob
    ''' row at x &gt;= 528 and returns "KNOB,VARIABLE,1".
    ''' </summary>
    Private Function Get3KVP(ByVal x As Integer, ByVal y As Integer) As String
        Dim sVP3K As String
        ' An empty string means no control lies under the point, and callers test for exactly
        ' that.
        sVP3K = ""
        'knob
        If (y > 52) And (y < 100) Then
            If (x > 504) And (x < 528) Then
                ' The knob strings carry three fields (kind, name, step sign). The wheel handler
                ' multiplies the step sign by the wheel notches.
                sVP3K = "KNOB,VARIABLE,-1"
            End If
            If (x >= 528) And (x < 552) Then
                sVP3K = "KNOB,VARIABLE,1"
            End If
            ' The image takes focus whenever the pointer is in a knob row, even between the two
            ' halves. In Windows Forms, wheel messages go to the focused control, so
            ' imgVirtual_MouseWheel needs this focus.
            Me.imgVirtual.Focus()
        End If
        If (y > 60) And (y < 84) Then
            If (x > 752) And (x < 764) Then
                ' The trigger-level knob is narrower: x 753..763 gives -1 and 764..775 gives 1.
                sVP3K = "KNOB,TRIGGER_LEVEL,-1"
            End If
            If (x >= 764) And (x < 776) Then
                sVP3K = "KNOB,TRIGGER_LEVEL,1"
            End If
            Me.imgVirtual.Focus()
        End If
        If ((y > 170) And (y < 188)) Then
            'display
            If (x > 466) And (x < 500) Then
                sVP3K = "BUTTON,DISPLAY"
            End If
            If (x > 512) And (x < 546) Then
                sVP3K = "BUTTON,HELP"
            End If
            If (x > 560) And (x < 594) Then
                sVP3K = "BUTTON,SAVE_RECALL"
            End If
            If (x > 608) And (x < 644) Then
                sVP3K = "BUTTON,UTILITY"
            End If
        End If
        If (y > 138) And (y < 156) Then
            If (x > 512) And (x < 546) Then
                sVP3K = "BUTTON,CURSOR"
            End If
            If (x > 466) And (x < 500) Then
                sVP3K = "BUTTON,MEASURE"
            End If
            If (x > 608) And (x < 644) Then
                sVP3K = "BUTTON,ACQUIRE"
            End If
        End If
        If (y > 222) And (y < 244) Then
            If (x > 472) And (x < 483) Then
                sVP3K = "KNOB,CH1_POSITION,-1"
            End If
            If (x >= 483) And (x < 494) Then
                sVP3K = "KNOB,CH1_POSITION,1"
            End If
            If (x > 582) And (x < 593) Then
                sVP3K = "KNOB,CH2_POSITION,-1"
            End If
            If (x >= 593) And (x < 604) Then
                sVP3K = "KNOB,CH2_POSITION,1"
            End If
            ' On a 3K2H the third knob in the position row moves the horizontal position. Every
            ' other model, including any that is neither 3K2H nor 3K4H, maps CH3 and CH4 there.
            If g_DSO.IsDSO3K2H Then
                If (x > 690) And (x < 701) Then
                    sVP3K = "KNOB,H_POSITION,-1"
                End If
                If (x >= 701) And (x < 712) Then
                    sVP3K = "KNOB,H_POSITION,1"
                End If
            Else
                If (x > 688) And (x < 699) Then
                    sVP3K = "KNOB,CH3_POSITION,-1"
                End If
                If (x >= 699) And (x < 710) Then
                    sVP3K = "KNOB,CH3_POSITION,1"
                End If
                If (x > 800) And (x < 811) Then
                    sVP3K = "KNOB,CH4_POSITION,-1"
                End If
                If (x >= 811) And (x < 822) Then
                    sVP3K = "KNOB,CH4_POSITION,1"
                End If
            End If
            Me.imgVirtual.Focus()
        End If
        'channel selection
        If (y > 286) And (y < 302) Then
            If (x > 466) And (x < 498) Then
                sVP3K = "BUTTON,CH1"
            End If
            If (x > 574) And (x < 606) Then
                sVP3K = "BUTTON,CH2"
            End If
            If g_DSO.IsDSO3K2H Then
                ' On a 3K2H the slot used for CH3 elsewhere selects ZOOM.
                If (x > 680) And (x < 712) Then
                    sVP3K = "BUTTON,ZOOM"
                End If
            Else
                If (x > 680) And (x < 712) Then
                    sVP3K = "BUTTON,CH3"
                End If
                If (x > 790) And (x < 822) Then
                    sVP3K = "BUTTON,CH4"
                End If
            End If
        End If
        ' 3K4H models have a separate horizontal block with its own H_POSITION knob, ZOOM button
        ' and TIME_DIVISION knob above the channel columns. Its rectangles do not meet the ones
        ' tested before it.
        If g_DSO.IsDSO3K4H Then
            If (y > 60) And (y < 78) Then
                If (x > 675) And (x < 685) Then
                    sVP3K = "KNOB,H_POSITION,-1"
                End If
                If (x >= 685) And (x < 695) Then
                    sVP3K = "KNOB,H_POSITION,1"
                End If
            End If
            If (y > 97) And (y < 111) Then
                If (x > 665) And (x < 700) Then
                    sVP3K = "BUTTON,ZOOM"
                End If

            End If
            If (y > 135) And (y < 185) Then
                If (x > 660) And (x < 685) Then
                    sVP3K = "KNOB,TIME_DIVISION,-1"
                End If
                If (x >= 685) And (x < 710) Then
                    sVP3K = "KNOB,TIME_DIVISION,1"
                End If
            End If
        End If

        If (y > 328) And (y < 364) Then
            If (x > 464) And (x < 482) Then
                sVP3K = "KNOB,CH1_VOLT,-1"
            End If
            If (x >= 482) And (x < 500) Then
                sVP3K = "KNOB,CH1_VOLT,1"
            End If
            If (x > 574) And (x < 592) Then
                sVP3K = "KNOB,CH2_VOLT,-1"
            End If
            If (x >= 592) And (x < 610) Then
                sVP3K = "KNOB,CH2_VOLT,1"
            End If
            If g_DSO.IsDSO3K2H Then
                ' On a 3K2H the time/div knob takes the column where other models put CH3_VOLT,
                ' and its split is at x 702.
                If (x > 684) And (x < 702) Then
                    sVP3K = "KNOB,TIME_DIVISION,-1"
                End If
                If (x >= 702) And (x < 720) Then
                    sVP3K = "KNOB,TIME_DIVISION,1"
                End If
            Else
                If (x > 680) And (x < 698) Then
                    sVP3K = "KNOB,CH3_VOLT,-1"
                End If
                If (x >= 698) And (x < 716) Then
                    sVP3K = "KNOB,CH3_VOLT,1"
                End If
                If (x > 792) And (x < 810) Then
                    sVP3K = "KNOB,CH4_VOLT,-1"
                End If
                If (x >= 810) And (x < 828) Then
                    sVP3K = "KNOB,CH4_VOLT,1"
                End If
            End If
            Me.imgVirtual.Focus()
        End If

        'F1-F5
        If (x > 415) And (x < 435) Then
            ' The soft keys F1..F5 form one column at x 416..434 beside the screen and are told
            ' apart only by y.
            If (y > 117) And (y < 143) Then
                sVP3K = "FUNCTION_KEY,F1"
            End If
            If (y > 154) And (y < 176) Then
                sVP3K = "FUNCTION_KEY,F2"
            End If
            If (y > 188) And (y < 210) Then
                sVP3K = "FUNCTION_KEY,F3"
            End If
            If (y > 223) And (y < 244) Then
                sVP3K = "FUNCTION_KEY,F4"
            End If
            If (y > 258) And (y < 280) Then
                sVP3K = "FUNCTION_KEY,F5"
            End If
        End If
        'B1-B7
        If (y > 350) And (y < 364) Then
            ' The B1..B7 keys run along one row under the screen. Each key is 34 pixels wide, with
            ' a step of about 50 between keys.
            If (x > 48) And (x < 83) Then
                sVP3K = "FUNCTION_KEY,B1"
            End If
            If (x > 99) And (x < 134) Then
                sVP3K = "FUNCTION_KEY,B2"
            End If
            If (x > 148) And (x < 183) Then
                sVP3K = "FUNCTION_KEY,B3"
            End If
            If (x > 199) And (x < 234) Then
                sVP3K = "FUNCTION_KEY,B4"
            End If
            If (x > 248) And (x < 283) Then
                sVP3K = "FUNCTION_KEY,B5"
            End If
            If (x > 299) And (x < 334) Then
                sVP3K = "FUNCTION_KEY,B6"
            End If
            If (x > 348) And (x < 383) Then
                sVP3K = "FUNCTION_KEY,B7"
            End If
        End If
        If (x > 742) And (x < 778) Then
            If (y > 108) And (y < 128) Then
                sVP3K = "BUTTON,TRIGGER_MENU"
            End If
            If (y > 138) And (y < 159) Then
                sVP3K = "BUTTON,TRIGGER_50PA"
            End If
            If (y > 168) And (y < 188) Then
                sVP3K = "BUTTON,FORCE_TRIGGER"
            End If

        End If
        If (x > 413) And (x < 425) Then
            ' MENU_OFF and PRINT share the narrow column x 414..424 at different heights.
            If (y > 311) And (y < 323) Then
                sVP3K = "BUTTON,MENU_OFF"
            End If
            If (y > 76) And (y < 88) Then
                sVP3K = "BUTTON,PRINT"
            End If
        End If
        If g_DSO.IsDSO3K2H Then
            ' A 3K2H has its MATH/REFERENCE/BUS column at x 529..543 and a 3K4H at x 633..647. A
            ' model with neither flag gets no such buttons.
            If (x > 528) And (x < 544) Then
                If (y > 242) And (y < 260) Then
                    sVP3K = "BUTTON,MATH"
                End If
                If (y > 270) And (y < 288) Then
                    sVP3K = "BUTTON,REFERENCE"
                End If
                If (y > 298) And (y < 314) Then
                    sVP3K = "BUTTON,BUS_ONE"
                End If
                If (y > 324) And (y < 340) Then
                    sVP3K = "BUTTON,BUS_TWO"
                End If
            End If
        End If
        If g_DSO.IsDSO3K4H Then
            If (x > 632) And (x < 648) Then
                If (y > 242) And (y < 260) Then
                    sVP3K = "BUTTON,MATH"
                End If
                If (y > 270) And (y < 288) Then
                    sVP3K = "BUTTON,REFERENCE"
                End If
                If (y > 298) And (y < 314) Then
                    sVP3K = "BUTTON,BUS_ONE"
                End If
                If (y > 324) And (y < 340) Then
                    sVP3K = "BUTTON,BUS_TWO"
                End If

            End If
        End If
        ' The right-hand column holds the run-control keys, stacked at a 30-pixel step from y 49
        ' to 187.
        If (x > 798) And (x < 834) Then
            If (y > 48) And (y < 68) Then
                sVP3K = "BUTTON,AUTOSET"
            End If
            If (y > 78) And (y < 98) Then
                sVP3K = "BUTTON,RUN_STOP"
            End If
            If (y > 108) And (y < 128) Then
                sVP3K = "BUTTON,SINGLE"
            End If
            If (y > 138) And (y < 158) Then
                sVP3K = "BUTTON,DEFAULT"
            End If
            If (y > 168) And (y < 188) Then
                sVP3K = "BUTTON,AUTO_RANGE"
            End If
        End If
        ' W1..W4 form a 2x2 grid: x 569..595 and 607..633 crossed with y 47..61 and 73..87.
        If (x > 568) And (x < 596) Then
            If (y > 46) And (y < 62) Then
                sVP3K = "BUTTON,W1"
            End If
            If (y > 72) And (y < 88) Then
                sVP3K = "BUTTON,W3"
            End If
        End If
        If (x > 606) And (x < 634) Then
            If (y > 46) And (y < 62) Then
                sVP3K = "BUTTON,W2"
            End If
            If (y > 72) And (y < 88) Then
                sVP3K = "BUTTON,W4"
            End If
        End If
        If (x > 588) And (x < 612) Then
            If (y > 104) And (y < 126) Then
                sVP3K = "BUTTON,SPLIT_WINDOW"
            End If
        End If
        ' KEY_SELECT is tested last, but its box (y 103..119) does not touch MEASURE and DISPLAY
        ' in the same x column, so order does not change its result.
        If (x > 466) And (x < 500) Then
            If (y > 102) And (y < 120) Then
                sVP3K = "BUTTON,KEY_SELECT"
            End If
        End If
        ' The result is still "" when no rectangle matched.
        Return sVP3K
    End Function

    ''' <summary>
    ''' Hit-tests one pixel against a layout whose CH3 and CH4 controls and MATH column position
    ''' depend on g_DSO.getDSOType. As in Get3KVP, every test runs, so the last match wins, and
    ''' knobs give -1 left of their split column and 1 from it onward. For example (520, 60) lies in
    ''' the y 49..87 knob row with x &gt;= 517 and returns "KNOB,VARIABLE,1".
    ''' </summary>
    Private Function Get2KAVP(ByVal x As Integer, ByVal y As Integer) As String
        Dim sVP2KA As String
        sVP2KA = ""
        'knob
        If (y > 48) And (y < 88) Then
            If (x > 500) And (x < 517) Then
                sVP2KA = "KNOB,VARIABLE,-1"
            End If
            If (x >= 517) And (x < 534) Then
                sVP2KA = "KNOB,VARIABLE,1"
            End If
            ' Focus goes to the image so the wheel handler can receive wheel turns over this knob
            ' row.
            Me.imgVirtual.Focus()
        End If
        If ((y > 80) And (y < 96)) Then
            ' DISPLAY, SAVE_RECALL and UTILITY sit in a row below MEASURE, CURSOR and ACQUIRE.
            ' They share column edges and are separated only by y ranges.
            If (x > 560) And (x < 595) Then
                sVP2KA = "BUTTON,DISPLAY"
            End If
            If (x > 675) And (x < 710) Then
                sVP2KA = "BUTTON,SAVE_RECALL"
            End If
            If (x > 735) And (x < 770) Then
                sVP2KA = "BUTTON,UTILITY"
            End If
        End If
        If ((y > 48) And (y < 64)) Then
            If (x > 560) And (x < 595) Then
                sVP2KA = "BUTTON,MEASURE"
            End If
            If (x > 615) And (x < 650) Then
                sVP2KA = "BUTTON,CURSOR"
            End If
            If (x > 735) And (x < 770) Then
                sVP2KA = "BUTTON,ACQUIRE"
            End If
        End If
        If ((y > 212) And (y < 234)) Then
            If (x > 504) And (x < 516) Then
                sVP2KA = "KNOB,CH1_POSITION,-1"
            End If
            If (x >= 516) And (x < 528) Then
                sVP2KA = "KNOB,CH1_POSITION,1"
            End If
            If (x > 578) And (x < 590) Then
                sVP2KA = "KNOB,CH2_POSITION,-1"
            End If
            If (x >= 590) And (x < 602) Then
                sVP2KA = "KNOB,CH2_POSITION,1"
            End If
            ' The CH3 and CH4 knobs and buttons answer only when the type is DSO2KA4H or FW2KA4H.
            ' For other types those pixels stay unmapped.
            If ((g_DSO.getDSOType = DSOType.DSO2KA4H) Or (g_DSO.getDSOType = DSOType.FW2KA4H)) Then
                If (x > 654) And (x < 666) Then
                    sVP2KA = "KNOB,CH3_POSITION,-1"
                End If
                If (x >= 666) And (x < 678) Then
                    sVP2KA = "KNOB,CH3_POSITION,1"
                End If
                If (x > 728) And (x < 740) Then
                    sVP2KA = "KNOB,CH4_POSITION,-1"
                End If
                If (x >= 740) And (x < 752) Then
                    sVP2KA = "KNOB,CH4_POSITION,1"
                End If
            End If
            If (x > 796) And (x < 806) Then
                ' The trigger-level knob halves are unequal: x 797..805 gives -1 and 806..825
                ' gives 1, so x 810 turns it up.
                sVP2KA = "KNOB,TRIGGER_LEVEL,-1"
            End If
            If (x >= 806) And (x < 826) Then
                sVP2KA = "KNOB,TRIGGER_LEVEL,1"
            End If
            Me.imgVirtual.Focus()
        End If
        'channel selection
        If (y > 276) And (y < 288) Then
            ' Channel buttons are 29 pixels wide and sit under the matching position knobs. CH3
            ' and CH4 follow the same four-channel rule as the knobs.
            If (x > 500) And (x < 530) Then
                sVP2KA = "BUTTON,CH1"
            End If
            If (x > 574) And (x < 604) Then
                sVP2KA = "BUTTON,CH2"
            End If
            If ((g_DSO.getDSOType = DSOType.DSO2KA4H) Or (g_DSO.getDSOType = DSOType.FW2KA4H)) Then
                If (x > 650) And (x < 680) Then
                    sVP2KA = "BUTTON,CH3"
                End If
                If (x > 724) And (x < 754) Then
                    sVP2KA = "BUTTON,CH4"
                End If
            End If
        End If
        If (y > 140) And (y < 162) Then
            ' The horizontal-position knob (y 141..161) and the time/div knob (y 135..167) sit in
            ' separate columns, x 657..677 and 739..773.
            If (x > 656) And (x < 667) Then
                sVP2KA = "KNOB,H_POSITION,-1"
            End If
            If (x >= 667) And (x < 678) Then
                sVP2KA = "KNOB,H_POSITION,1"
            End If
        End If

        If (y > 134) And (y < 168) Then
            If (x > 738) And (x < 756) Then
                sVP2KA = "KNOB,TIME_DIVISION,-1"
            End If
            If (x >= 756) And (x < 774) Then
                sVP2KA = "KNOB,TIME_DIVISION,1"
            End If
        End If

        If (y > 332) And (y < 368) Then
            ' The volts/div knobs sit at the bottom of each channel column, with their split 18
            ' pixels in from the left edge.
            If (x > 498) And (x < 516) Then
                sVP2KA = "KNOB,CH1_VOLT,-1"
            End If
            If (x >= 516) And (x < 534) Then
                sVP2KA = "KNOB,CH1_VOLT,1"
            End If
            If (x > 574) And (x < 592) Then
                sVP2KA = "KNOB,CH2_VOLT,-1"
            End If
            If (x >= 592) And (x < 610) Then
                sVP2KA = "KNOB,CH2_VOLT,1"
            End If
            If ((g_DSO.getDSOType = DSOType.DSO2KA4H) Or (g_DSO.getDSOType = DSOType.FW2KA4H)) Then
                If (x > 650) And (x < 668) Then
                    sVP2KA = "KNOB,CH3_VOLT,-1"
                End If
                If (x >= 668) And (x < 686) Then
                    sVP2KA = "KNOB,CH3_VOLT,1"
                End If
                If (x > 724) And (x < 742) Then
                    sVP2KA = "KNOB,CH4_VOLT,-1"
                End If
                If (x >= 742) And (x < 760) Then
                    sVP2KA = "KNOB,CH4_VOLT,1"
                End If
            End If
            Me.imgVirtual.Focus()
        End If

        'F1-F5
        If (x > 448) And (x < 470) Then
            ' On this layout the F1..F5 column is at x 449..469, further right than on the 3K
            ' panel.
            If (y > 105) And (y < 127) Then
                sVP2KA = "FUNCTION_KEY,F1"
            End If
            If (y > 143) And (y < 165) Then
                sVP2KA = "FUNCTION_KEY,F2"
            End If
            If (y > 177) And (y < 199) Then
                sVP2KA = "FUNCTION_KEY,F3"
            End If
            If (y > 215) And (y < 237) Then
                sVP2KA = "FUNCTION_KEY,F4"
            End If
            If (y > 251) And (y < 273) Then
                sVP2KA = "FUNCTION_KEY,F5"
            End If
        End If
        'B1-B7
        If (y > 370) And (y < 382) Then
            ' The B-key widths vary between 25 and 37 pixels, so each key has its own bounds.
            If (x > 56) And (x < 92) Then
                sVP2KA = "FUNCTION_KEY,B1"
            End If
            If (x > 108) And (x < 146) Then
                sVP2KA = "FUNCTION_KEY,B2"
            End If
            If (x > 162) And (x < 188) Then
                sVP2KA = "FUNCTION_KEY,B3"
            End If
            If (x > 214) And (x < 250) Then
                sVP2KA = "FUNCTION_KEY,B4"
            End If
            If (x > 266) And (x < 292) Then
                sVP2KA = "FUNCTION_KEY,B5"
            End If
            If (x > 318) And (x < 354) Then
                sVP2KA = "FUNCTION_KEY,B6"
            End If
            If (x > 370) And (x < 396) Then
                sVP2KA = "FUNCTION_KEY,B7"
            End If
        End If
        'trigger
        If (x > 796) And (x < 826) Then
            ' The trigger buttons sit below the trigger-level knob in the same column (x
            ' 797..825).
            If (y > 274) And (y < 288) Then
                sVP2KA = "BUTTON,TRIGGER_MENU"
            End If
            If (y > 308) And (y < 322) Then
                sVP2KA = "BUTTON,TRIGGER_50PA"
            End If
            If (y > 342) And (y < 354) Then
                sVP2KA = "BUTTON,FORCE_TRIGGER"
            End If
        End If
        ' This MENU_OFF/PRINT rectangle matches Get3KVP's. Another MENU_OFF area at x 451..464 is
        ' tested below, and both give the same string.
        If (x > 413) And (x < 425) Then
            If (y > 311) And (y < 323) Then
                sVP2KA = "BUTTON,MENU_OFF"
            End If
            If (y > 76) And (y < 88) Then
                sVP2KA = "BUTTON,PRINT"
            End If
        End If
        If (g_DSO.getDSOType = DSOType.DSO2KA2H) Then

        End If
        ' For DSO2KA4H and FW2KA4H the MATH, REFERENCE and BUS_ONE column sits at x 617..635. All
        ' other types use x 545..563.
        If ((g_DSO.getDSOType = DSOType.DSO2KA4H) Or (g_DSO.getDSOType = DSOType.FW2KA4H)) Then
            If (x > 616) And (x < 636) Then
                If (y > 228) And (y < 248) Then
                    sVP2KA = "BUTTON,MATH"
                End If
                If (y > 258) And (y < 278) Then
                    sVP2KA = "BUTTON,REFERENCE"
                End If
                If (y > 288) And (y < 308) Then
                    sVP2KA = "BUTTON,BUS_ONE"
                End If
            End If
        Else
            If (x > 544) And (x < 564) Then
                If (y > 228) And (y < 248) Then
                    sVP2KA = "BUTTON,MATH"
                End If
                If (y > 258) And (y < 278) Then
                    sVP2KA = "BUTTON,REFERENCE"
                End If
                If (y > 288) And (y < 308) Then
                    sVP2KA = "BUTTON,BUS_ONE"
                End If

            End If
        End If

        If (x > 798) And (x < 834) Then
            ' The run-control column has the same rectangles as in Get3KVP.
            If (y > 48) And (y < 68) Then
                sVP2KA = "BUTTON,AUTOSET"
            End If
            If (y > 78) And (y < 98) Then
                sVP2KA = "BUTTON,RUN_STOP"
            End If
            If (y > 108) And (y < 128) Then
                sVP2KA = "BUTTON,SINGLE"
            End If
            If (y > 138) And (y < 158) Then
                sVP2KA = "BUTTON,DEFAULT"
            End If
            If (y > 168) And (y < 188) Then
                sVP2KA = "BUTTON,AUTO_RANGE"
            End If
        End If
        If (y > 145) And (y < 159) Then
            ' SEARCH_LEFT and SEARCH_RIGHT flank the SEARCH/SET_CLEAR column at x 579..607, one on
            ' each side.
            If (x > 551) And (x < 570) Then
                sVP2KA = "BUTTON,SEARCH_LEFT"
            End If
            If (x > 615) And (x < 634) Then
                sVP2KA = "BUTTON,SEARCH_RIGHT"
            End If
        End If

        If (x > 578) And (x < 608) Then
            If (y > 133) And (y < 147) Then
                sVP2KA = "BUTTON,SEARCH"
            End If
            If (y > 158) And (y < 172) Then
                sVP2KA = "BUTTON,SET_CLEAR"
            End If
        End If

        If (x > 448) And (x < 468) Then
            ' OPTION sits under the F-key column, below both MENU_OFF areas.
            If (y > 352) And (y < 368) Then
                sVP2KA = "BUTTON,OPTION"
            End If
        End If
        If (x > 450) And (x < 465) Then
            If (y > 312) And (y < 327) Then
                sVP2KA = "BUTTON,MENU_OFF"
            End If
        End If
        If (x > 686) And (x < 718) Then
            ' ZOOM and PLAY share one column next to the search group.
            If (y > 132) And (y < 148) Then
                sVP2KA = "BUTTON,ZOOM"
            End If
            If (y > 158) And (y < 172) Then
                sVP2KA = "BUTTON,PLAY"
            End If

        End If

        If (x > 500) And (x < 530) Then
            If (y > 118) And (y < 132) Then
                sVP2KA = "BUTTON,KEY_SELECT"
            End If
        End If

        ' The result is still "" when no rectangle matched.
        Return sVP2KA
    End Function

    ''' <summary>
    ''' Hit-tests one pixel against a fixed two-channel layout with no model checks. It uses
    ''' HARDCOPY where the other layouts use PRINT, puts SINGLE in the trigger column, and has no B
    ''' keys. For example (540, 80) lies in the y 71..94 knob row with x &gt;= 538 and returns
    ''' "KNOB,VARIABLE,1", while (530, 80) returns "KNOB,VARIABLE,-1".
    ''' </summary>
    Private Function Get1KVP(ByVal x As Integer, ByVal y As Integer) As String
        Dim sVP1K As String
        sVP1K = ""
        If (y > 70) And (y < 95) Then
            If (x > 519) And (x < 538) Then
                sVP1K = "KNOB,VARIABLE,-1"
            End If
            If (x >= 538) And (x < 545) Then
                ' This knob's halves are unequal: -1 covers x 520..537 and 1 covers only 538..544.
                sVP1K = "KNOB,VARIABLE,1"
            End If
            Me.imgVirtual.Focus()
        End If
        If ((y > 60) And (y < 78)) Then
            ' Two button rows of five share the columns 576..609, 621..654, 671..704, 721..754 and
            ' 771..805. The row at y 61..77 overlaps the knob row in y but not in x.
            If (x > 575) And (x < 610) Then
                sVP1K = "BUTTON,ACQUIRE"
            End If
            If (x > 620) And (x < 655) Then
                sVP1K = "BUTTON,DISPLAY"
            End If
            If (x > 670) And (x < 705) Then
                sVP1K = "BUTTON,UTILITY"
            End If
            If (x > 720) And (x < 755) Then
                sVP1K = "BUTTON,HELP"
            End If
            If (x > 770) And (x < 806) Then
                sVP1K = "BUTTON,AUTOSET"
            End If
        End If
        If ((y > 92) And (y < 112)) Then
            If (x > 575) And (x < 610) Then
                sVP1K = "BUTTON,CURSOR"
            End If
            If (x > 620) And (x < 655) Then
                sVP1K = "BUTTON,MEASURE"
            End If
            If (x > 670) And (x < 705) Then
                sVP1K = "BUTTON,SAVE_RECALL"
            End If
            If (x > 720) And (x < 755) Then
                sVP1K = "BUTTON,HARDCOPY"
            End If
            If (x > 770) And (x < 806) Then
                sVP1K = "BUTTON,RUN_STOP"
            End If
        End If

        If ((y > 140) And (y < 172)) Then
            If (x > 511) And (x < 534) Then
                sVP1K = "KNOB,CH1_POSITION,-1"
            End If
            If (x >= 534) And (x < 557) Then
                sVP1K = "KNOB,CH1_POSITION,1"
            End If
            If (x > 608) And (x < 631) Then
                sVP1K = "KNOB,CH2_POSITION,-1"
            End If
            If (x >= 631) And (x < 654) Then
                sVP1K = "KNOB,CH2_POSITION,1"
            End If
            ' The horizontal-position knob is the third knob in the position row. Time/div takes
            ' the same column in the volts row below.
            If (x > 692) And (x < 715) Then
                sVP1K = "KNOB,H_POSITION,-1"
            End If
            If (x >= 715) And (x < 738) Then
                sVP1K = "KNOB,H_POSITION,1"
            End If
            If (x > 766) And (x < 789) Then
                sVP1K = "KNOB,TRIGGER_LEVEL,-1"
            End If
            If (x >= 789) And (x < 802) Then
                ' The trigger-level +1 half (x 789..801) is narrower than its -1 half (767..788).
                sVP1K = "KNOB,TRIGGER_LEVEL,1"
            End If
            Me.imgVirtual.Focus()
        End If
        If ((y > 196) And (y < 216)) Then
            'only trace 1, 2 and math here
            If (x > 516) And (x < 546) Then
                sVP1K = "BUTTON,CH1"
            End If
            If (x > 566) And (x < 596) Then
                sVP1K = "BUTTON,MATH"
            End If
            If (x > 614) And (x < 644) Then
                sVP1K = "BUTTON,CH2"
            End If
            If (x > 696) And (x < 726) Then
                ' H_MENU sits under the horizontal-position knob, in the slot CH3 would have.
                sVP1K = "BUTTON,H_MENU"
            End If
        End If

        If ((y > 249) And (y < 296)) Then
            If (x > 511) And (x < 534) Then
                sVP1K = "KNOB,CH1_VOLT,-1"
            End If
            If (x >= 534) And (x < 557) Then
                sVP1K = "KNOB,CH1_VOLT,1"
            End If
            If (x > 608) And (x < 631) Then
                sVP1K = "KNOB,CH2_VOLT,-1"
            End If
            If (x >= 631) And (x < 654) Then
                sVP1K = "KNOB,CH2_VOLT,1"
            End If
            If (x > 692) And (x < 715) Then
                sVP1K = "KNOB,TIME_DIVISION,-1"
            End If
            If (x >= 715) And (x < 738) Then
                sVP1K = "KNOB,TIME_DIVISION,1"
            End If
            Me.imgVirtual.Focus()
        End If
        If ((x > 450) And (x < 480)) Then
            ' The gaps between F-key bands differ, so each key has its own y range.
            If (y > 91) And (y < 111) Then
                sVP1K = "FUNCTION_KEY,F1"
            End If
            If (y > 132) And (y < 148) Then
                sVP1K = "FUNCTION_KEY,F2"
            End If
            If (y > 171) And (y < 190) Then
                sVP1K = "FUNCTION_KEY,F3"
            End If
            If (y > 214) And (y < 233) Then
                sVP1K = "FUNCTION_KEY,F4"
            End If
            If (y > 254) And (y < 273) Then
                sVP1K = "FUNCTION_KEY,F5"
            End If
        End If
        If ((x > 774) And (x < 800)) Then
            ' SINGLE sits in the trigger column between TRIGGER_MENU and FORCE_TRIGGER.
            If (y > 196) And (y < 211) Then
                sVP1K = "BUTTON,TRIGGER_MENU"
            End If
            If (y > 234) And (y < 250) Then
                sVP1K = "BUTTON,SINGLE"
            End If
            If (y > 270) And (y < 286) Then
                sVP1K = "BUTTON,FORCE_TRIGGER"
            End If
        End If
        Return sVP1K

    End Function
    Private Sub imgVirtual_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgVirtual.MouseEnter

    End Sub

    Private Sub imgVirtual_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgVirtual.MouseHover


    End Sub

    Private Sub pageDisplay_Click(ByVal sender As Object, ByVal e As EventArgs) Handles pageDisplay.Click

    End Sub

    ''' <summary>
    ''' Shows what the pointer is over. Buttons and function keys get the hand cursor, and knobs get
    ''' the vertical-move cursor, which points to the wheel. Any other first field leaves the cursor
    ''' as it was. The label shows the descriptor and the pixel, for example
    ''' "KNOB,VARIABLE,1;530,70", or ";10,20" over empty panel.
    ''' </summary>
    Private Sub imgVirtual_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles imgVirtual.MouseMove
        Dim x As Integer = e.X
        Dim y As Integer = e.Y
        Dim sVP As String
        Dim sVP_Parse() As String
        Dim sGDOType As String

        ' GetVP returns the same descriptor format the Get*VP functions build, so Split gives the
        ' kind in element 0.
        sVP = GetVP(x, y)
        If sVP <> "" Then
            sVP_Parse = Split(sVP, ",")
            sGDOType = sVP_Parse(0)
            Select Case sGDOType
                Case "BUTTON"
                    Me.Cursor = Cursors.Hand
                Case "FUNCTION_KEY"
                    Me.Cursor = Cursors.Hand
                Case "KNOB"
                    Me.Cursor = Cursors.NoMoveVert
            End Select
        Else
            Me.Cursor = Cursors.Default
        End If
        Me.lblPos.Text = sVP & ";" & x.ToString & "," & y.ToString
    End Sub

    Private Sub pbTraceForm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles pbTraceForm.Click
        ' DeleteLA empties g_TraceCollection; until traces are read again there is nothing to show.
        If g_TraceCollection.Count = 0 Then Return
        ' The selected plot index is offset by one to address g_TraceCollection. The dialog gets
        ' the trace through its trace field before ShowDialog opens it modally.
        frmTrace.trace = g_TraceCollection(g_iSelectPlot + 1)
        frmTrace.ShowDialog()

    End Sub

    ''' <summary>
    ''' Turns wheel notches over a knob into one instrument command and then refreshes through
    ''' VPRead3K. Buttons and function keys are ignored here, since this handler acts only on the
    ''' KNOB case.
    ''' </summary>
    Private Sub imgVirtual_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles imgVirtual.MouseWheel
        Dim x As Integer = e.X
        Dim y As Integer = e.Y
        Dim sVP As String
        Dim sVP_Parse() As String
        Dim sGDOType As String
        Dim iStep As Integer
        Dim sScpiCmd As String
        Dim iVal As Integer

        ' One notch away from the user gives Delta 120 and so iStep -1, and a notch toward the
        ' user gives 1. "/" yields a Double that is rounded into the Integer, so Delta 240 gives
        ' -2.
        iStep = -1 * e.Delta / 120
        sScpiCmd = ""
        sVP = GetVP(x, y)
        If sVP <> "" Then
            sVP_Parse = Split(sVP, ",")
            sGDOType = sVP_Parse(0)
            Select Case sGDOType
                Case "KNOB"
                    ' The knob half sets the direction. Wheel up (iStep -1) over a "-1" half gives
                    ' iVal 1, and over a "1" half gives -1.
                    iVal = iStep * CInt(sVP_Parse(2))
                    ' ReadVPCmd builds the command text from xmlNav using the knob name and the
                    ' signed step.
                    sScpiCmd = ReadVPCmd(xmlNav, sGDOType, sVP_Parse(1), iVal)
                    ' Each wheel event blocks the UI thread for 100 ms before sending, so fast
                    ' wheel turns are spaced out.
                    System.Threading.Thread.Sleep(100)
                    g_DSO.SendCmd(sScpiCmd, False)
                    ' The panel is read back after every command, so each notch costs one send and
                    ' one read.
                    VPRead3K()
            End Select
        End If

    End Sub

    Private Sub pbRead_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbRead.MouseWheel
    End Sub

    Private Sub cbLM_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbLM.CheckedChanged

    End Sub

    Private Sub pageLongMemory_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Private Sub ProgressBar4_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Private Sub ProgressBar2_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Private Sub imgVirtual_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgVirtual.Click
        Try

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the logic-analyzer view to its empty state. Both trace collections and g_LATrace are
    ''' dropped first, then every plot and every custom Y division label and tick is hidden. The LA
    ''' channel boxes and Read are enabled again so a new acquisition can be set up. The loops do
    ''' nothing when the chart has no plots or divisions.
    ''' </summary>
    Private Sub DeleteLA()
        Dim i As Integer

        ' The long-memory collection is cleared here too, so calling this also discards
        ' long-memory traces.
        g_LMTraceCollection.Clear()
        ' g_TraceCollection is cleared too, so pbTraceForm_Click shows nothing until traces are
        ' read again.
        g_TraceCollection.Clear()
        g_LATrace = Nothing
        For i = 0 To Me.waveLA.Plots.Count - 1
            Me.waveLA.Plots(i).Visible = False
        Next
        For i = 0 To Me.YLA.CustomDivisions.Count - 1
            Me.YLA.CustomDivisions(i).LabelVisible = False
            Me.YLA.CustomDivisions(i).TickVisible = False

        Next
        ' The LA channel check boxes and Read come back on so the user can start a new read.
        Me.cbLACH1.Enabled = True
        Me.cbLACH2.Enabled = True
        Me.cbLACH3.Enabled = True
        Me.cbLACH4.Enabled = True
        Me.pbRead.Enabled = True
    End Sub

    ''' <summary>
    ''' Returns the long-memory chart to its empty state. It indexes X axis 0, Y axes 0..3, plots
    ''' 0..3 and cursors 0..1 directly, so the chart must have at least that many of each. Read and
    ''' the channel boxes are enabled, while Range, Zoom, Pan and Original are disabled because they
    ''' act on loaded data.
    ''' </summary>
    Private Sub DeleteLongMemory()
        g_LMTraceCollection.Clear()
        Me.waveLongMemory.XAxes(0).Visible = False
        Me.waveLongMemory.YAxes(0).Visible = False
        Me.waveLongMemory.YAxes(1).Visible = False
        Me.waveLongMemory.Plots(0).Visible = False
        Me.waveLongMemory.Plots(1).Visible = False

        Me.waveLongMemory.YAxes(2).Visible = False
        Me.waveLongMemory.YAxes(3).Visible = False
        Me.waveLongMemory.Plots(2).Visible = False
        Me.waveLongMemory.Plots(3).Visible = False
        Me.waveLongMemory.Cursors(0).Visible = False
        Me.waveLongMemory.Cursors(1).Visible = False
        ' The four per-channel progress bars go back to 0 for the next read.
        Me.pBarLMCH1.Value = 0
        Me.pBarLMCH2.Value = 0
        Me.pBarLMCH3.Value = 0
        Me.pBarLMCH4.Value = 0
        Me.cbLMCH1.Enabled = True
        Me.cbLMCH2.Enabled = True
        Me.cbLMCH3.Enabled = True
        Me.cbLMCH4.Enabled = True
        Me.pbRead.Enabled = True
        Me.pbRange.Enabled = False
        Me.pbZoom.Enabled = False
        Me.pbPan.Enabled = False
        Me.pbOriginal.Enabled = False
        Me.pbPan.Enabled = False
        ' g_iTrig is reset to 0 along with the cleared data.
        g_iTrig = 0

    End Sub

    Private Sub pbTest_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    ''' <summary>
    ''' Shows the low six bits of &amp;H3F one at a time. iVal starts at 1 and is doubled by each
    ''' shift. Because all six bits are set in the mask, the boxes show 1, 2, 4, 8, 16 and 32, and
    ''' iVal ends at 64, which still fits in the Byte.
    ''' </summary>
    Private Sub pbScan2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles pbScan2.Click
        Dim iVal As Byte
        Dim mask As Integer
        Dim result As Integer
        Dim i As Integer

        'set and initialize variables for read bit
        mask = &H3F
        iVal = 1
        For i = 0 To 5
            result = (mask And iVal)
            iVal = iVal << 1
            MessageBox.Show(result.ToString)
        Next i


    End Sub


    ''' <summary>
    ''' The DSO200's long memory: its two channels are read as the 2KA reader reads a two-channel
    ''' scope, on the port opened for the read and closed after it.
    ''' </summary>
    Private Sub Read200LongData()
        ' g_iSelectDSO chooses which scope's port is opened for the read.
        g_DSO.Open(g_iSelectDSO)
        Read2KALongData()
        g_DSO.Close()
    End Sub
End Class
