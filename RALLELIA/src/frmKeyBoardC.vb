' An on-screen keyboard form for entering a numeric value, or free text in character mode, with
' mouse clicks only; the result goes back to Master_M_Form. Load seeds the text from gsDigText,
' builds 16 numeric and editing buttons and 26 letter buttons at computed positions, then relabels
' the letters and recodes their tags so one shared Click handler can send every button through
' Number_Click. The edit routines keep sNumberResult, the caret iPointer and the length iCurLen in
' step with txtDigNumber. TextChanged decides when Enter is allowed and undoes typing from a real
' keyboard. Enter writes the value to the Master_M_Form field selected by gsdrSender, or uses it
' as a log file name, and closes the form; Closed then re-enables parts of Master_M_Form.
Imports System.Text
Imports System.Runtime
Imports System.Resources
Public Class frmKeyBoardC

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Set by any physical key press in txtDigNumber. The next TextChanged consumes it, puts back
    ''' txt_Last_Valid_Value and shows a warning, so only the on-screen buttons can change the
    ''' value.
    ''' </summary>
    Private Key_Press_Flag As Boolean = False


    ''' <summary>
    ''' Upper bound of every per-button array, so each array holds 42 entries: 0 to 15 are numeric
    ''' and editing keys, and 16 to 41 are the 26 letter keys. Both layout routines also use 41 as
    ''' the pixel width and height of a standard button, so changing it resizes and moves the whole
    ''' keyboard.
    ''' </summary>
    Private Const ciMaxSizeArrBtn As Integer = 41
    Private Const ciMaxSizeArrBtn_Num As Integer = 15
    Private Const ciMinSizeArrBtn_char As Integer = 16
    ''' <summary>
    ''' Buttons created at run time. A button's Tag starts as its index; Init_Virt_keyBoard_index
    ''' later gives each letter button 100 plus its alphabet position.
    ''' </summary>
    Friend cmdNumber(ciMaxSizeArrBtn) As Button
    ''' <summary>
    ''' Parallel layout arrays indexed like cmdNumber. The two layout routines fill them, and the
    ''' button builders read them.
    ''' </summary>
    Friend iNumberLeft(ciMaxSizeArrBtn) As Integer
    Friend iNumberTop(ciMaxSizeArrBtn) As Integer
    ''' <summary>
    ''' Maps an alphabet position (0 for A to 25 for Z) back to the index of the button showing that
    ''' letter. cmdNumberBase_Click uses it to decode tags of 100 or more.
    ''' </summary>
    Friend iNumberIndex(ciMaxSizeArrBtn) As Integer
    Friend iNumberWidth(ciMaxSizeArrBtn) As Integer
    Friend iNumberHeight(ciMaxSizeArrBtn) As Integer
    Friend sNumberText(ciMaxSizeArrBtn) As String
    ''' <summary>
    ''' Stays False until Load has finished, so TextChanged ignores the text changes made during
    ''' setup.
    ''' </summary>
    Private Activ_Flag As Boolean
    ''' <summary>
    ''' Last text accepted by TextChanged; restored when a physical key press is detected.
    ''' </summary>
    Private txt_Last_Valid_Value As String = ""

    ''' <summary>
    ''' Counts timer ticks since the form loaded and wraps to 0 past 999999. It drives the
    ''' error-message shake and its timeout.
    ''' </summary>
    Private iTimerCounterVKD As Integer = 0
    ''' <summary>
    ''' Incremented on MouseDown and reset on MouseUp. Only the Left key has these handlers.
    ''' </summary>
    Private MouseDownCounter As Integer = 0
    ''' <summary>
    ''' Holds the Tag of the editing key under the mouse (11 to 13), or 0. The timer shows
    ''' LbLToolTip while it is nonzero.
    ''' </summary>
    Private ToolTipCounter As Integer = 0

    ''' <summary>
    ''' Working copy of the edited text. The edit routines splice into it at iPointer and then copy
    ''' it into txtDigNumber.
    ''' </summary>
    Private sNumberResult As String
    Private sStringResult As String

    Private Const ciMaxLen As Integer = 9

    ''' <summary>
    ''' Key codes. Each is both a cmdNumber index and the value passed to Number_Click. Digits 1 to
    ''' 9 use their own value, so they need no constants.
    ''' </summary>
    Private Const ciKeyZero As Integer = 0
    Private Const ciKeyPoint As Integer = 10
    Private Const ciKeyLeft As Integer = 11
    Private Const ciKeyRight As Integer = 12
    Private Const ciKeyDel As Integer = 13
    Public Const ciKeyEnter As Integer = 14
    Private Const ciKeyMinus As Integer = 15


    ''' <summary>
    ''' Length of txtDigNumber.Text, recomputed after each edit. Left and Right keep the caret
    ''' between 0 and this value.
    ''' </summary>
    Private iCurLen As Integer

    ''' <summary>
    ''' Caret position, counted as the number of characters to its left (0 is before the first
    ''' character). Edits insert or delete here, and Number_Click copies it to SelectionStart.
    ''' </summary>
    Public iPointer As Integer

    Private sLeftPart As String
    Private sRightPart As String

    Private KeyBoard_Flag As Boolean
    ''' <summary>
    ''' 1-based position of the decimal point as found by InStr in Do_Point, or 0 when there is
    ''' none.
    ''' </summary>
    Private iPointIndex As Integer

    ''' <summary>
    ''' Form height and width captured in InitDKB.
    ''' </summary>
    Private iH As Integer
    Private iW As Integer

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub Init_Char_ButtonsLocation()
        ' Sets the size and position of the 26 letter buttons (indices 16 to 41) in three rows at
        ' tops 244, 290 and 336, spaced about 44 pixels apart. With the captions assigned later by
        ' Init_Virt_keyBoard_index, the rows read QWERTYUIO, ASDFGHJKL and ZXCVBNMP from left to
        ' right.
        Const ciDeltaX2 As Integer = 2
        Const ciDeltaY2 As Integer = 2

        Dim iX2_Num As Integer
        Dim iY2_Num As Integer
        Dim iX1_Num As Integer
        Dim iX2Num As Integer
        Dim iX3Num As Integer
        Dim iY1_Num As Integer
        Dim iY2Num As Integer
        Dim iY3Num As Integer
        Dim iY4Num As Integer

        iX2_Num = ciMaxSizeArrBtn
        iY2_Num = ciMaxSizeArrBtn
        iX1_Num = ciKeyRight
        iX2Num = iX1_Num + iX2_Num + ciDeltaX2
        iX3Num = iX2Num + iX2_Num + ciDeltaX2
        iY1_Num = 32
        iY2Num = iY1_Num + iY2_Num + ciDeltaY2
        iY3Num = iY2Num + iY2_Num + ciDeltaY2
        iY4Num = iY3Num + iY2_Num + ciDeltaY2

        ' Cleared on every open, so an Enter accepted in an earlier session cannot make the Closed
        ' handler skip restoring the back colour.
        GlobalConsts.gVKB_User_clicked_Enter = False

        LbLValueName.Text = gLbLValueName_Text

        LbLErrMessage.Text = ""

        Dim i As Integer
        ' Each letter button gets the standard 41 by 41 size. The numeric caption is a placeholder
        ' that Init_Virt_keyBoard_index replaces with a letter.
        For i = ciMinSizeArrBtn_char To ciMaxSizeArrBtn
            iNumberWidth(i) = iX2_Num
            iNumberHeight(i) = iY2_Num
            sNumberText(i) = i.ToString
        Next i

        ' Indices do not run left to right: 16, 17 and 18 sit at x 100, 56 and 10. Each group of
        ' three indices is therefore laid out right to left within its slot.
        i = ciMinSizeArrBtn_char
        iNumberTop(i) = 244
        iNumberLeft(i) = 100
        i = 17

        iNumberTop(i) = 244
        iNumberLeft(i) = 56
        i = 18

        iNumberTop(i) = 244
        iNumberLeft(i) = 10
        i = 19

        iNumberTop(i) = 244
        iNumberLeft(i) = 232
        i = 20

        iNumberTop(i) = 244
        iNumberLeft(i) = 188
        i = 21

        iNumberTop(i) = 244
        iNumberLeft(i) = 144
        i = 22

        iNumberTop(i) = 244
        iNumberLeft(i) = 364
        i = 23

        iNumberTop(i) = 244
        iNumberLeft(i) = 320
        i = 24

        iNumberTop(i) = 244
        iNumberLeft(i) = 276
        i = 25

        iNumberTop(i) = 290
        iNumberLeft(i) = 110
        i = 26

        iNumberTop(i) = 290
        iNumberLeft(i) = 66
        i = 27

        iNumberTop(i) = 290
        iNumberLeft(i) = 22
        i = 28

        iNumberTop(i) = 290
        iNumberLeft(i) = 242
        i = 29

        iNumberTop(i) = 290
        iNumberLeft(i) = 198
        i = 30

        iNumberTop(i) = 290
        iNumberLeft(i) = 154
        i = 31

        iNumberTop(i) = 290
        iNumberLeft(i) = 374
        i = 32

        iNumberTop(i) = 290
        iNumberLeft(i) = 330
        i = 33

        iNumberTop(i) = 290
        iNumberLeft(i) = 286
        i = 34

        iNumberTop(i) = 336
        iNumberLeft(i) = 128
        i = 35

        iNumberTop(i) = 336
        iNumberLeft(i) = 84
        i = 36

        iNumberTop(i) = 336
        iNumberLeft(i) = 40
        i = 37

        iNumberTop(i) = 336
        iNumberLeft(i) = 260
        i = 38

        iNumberTop(i) = 336
        iNumberLeft(i) = 216
        i = 39

        iNumberTop(i) = 336
        iNumberLeft(i) = 172
        i = 40

        iNumberTop(i) = 336
        iNumberLeft(i) = 304

        i = ciMaxSizeArrBtn
        iNumberTop(i) = 336
        iNumberLeft(i) = 348

    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub Init_ButtonsLocation()
        ' Lays out buttons 0 to 15 as a calculator keypad with a side panel. Button size is 41 and
        ' the gap is 2, so columns fall at x 12, 55 and 98 and rows at y 32, 75, 118 and 161, each
        ' step being 41 + 2.
        Const ciDeltaX2 As Integer = 2
        Const ciDeltaY2 As Integer = 2

        Dim iX2_Num As Integer
        Dim iY2_Num As Integer
        Dim iX1Num As Integer
        Dim iX2Num As Integer
        Dim iX3Num As Integer
        Dim iY1Num As Integer
        Dim iY2Num As Integer
        Dim iY3Num As Integer
        Dim iY4Num As Integer

        ' The constant 41 serves as the button size, and ciKeyRight (12) serves as the left margin
        ' of the keypad.
        iX2_Num = ciMaxSizeArrBtn
        iY2_Num = ciMaxSizeArrBtn
        iX1Num = ciKeyRight
        iX2Num = iX1Num + iX2_Num + ciDeltaX2
        iX3Num = iX2Num + iX2_Num + ciDeltaX2
        iY1Num = 32
        iY2Num = iY1Num + iY2_Num + ciDeltaY2
        iY3Num = iY2Num + iY2_Num + ciDeltaY2
        iY4Num = iY3Num + iY2_Num + ciDeltaY2

        GlobalConsts.gVKB_User_clicked_Enter = False

        LbLValueName.Text = gLbLValueName_Text

        LbLErrMessage.Text = ""
        Dim i As Integer
        ' Defaults for keys 0 to 15: standard size, with a caption equal to the index. The editing
        ' keys below overwrite the caption and sometimes the size.
        For i = 0 To ciMaxSizeArrBtn_Num
            iNumberWidth(i) = iX2_Num
            iNumberHeight(i) = iY2_Num
            sNumberText(i) = i.ToString
        Next i

        ' Digits 1 to 3 go in the top row, 4 to 6 and 7 to 9 below, and 0 at the bottom left, as
        ' on a calculator.
        i = 1
        iNumberLeft(i) = iX1Num
        iNumberTop(i) = iY1Num
        i = 2
        iNumberLeft(i) = iX2Num
        iNumberTop(i) = iY1Num
        i = 3
        iNumberLeft(i) = iX3Num
        iNumberTop(i) = iY1Num

        i = 4
        iNumberLeft(i) = iX1Num
        iNumberTop(i) = iY2Num
        i = 5
        iNumberLeft(i) = iX2Num
        iNumberTop(i) = iY2Num
        i = 6
        iNumberLeft(i) = iX3Num
        iNumberTop(i) = iY2Num

        i = 7
        iNumberLeft(i) = iX1Num
        iNumberTop(i) = iY3Num
        i = 8
        iNumberLeft(i) = iX2Num
        iNumberTop(i) = iY3Num
        i = 9
        iNumberLeft(i) = iX3Num
        iNumberTop(i) = iY3Num

        i = 0
        iNumberLeft(i) = iX1Num
        iNumberTop(i) = iY4Num

        i = ciKeyPoint
        iNumberLeft(i) = iX3Num
        iNumberTop(i) = iY4Num
        sNumberText(i) = "."

        ' Minus sits under the 5 key in the bottom row, between 0 and the point.
        i = ciKeyMinus
        iNumberLeft(i) = iNumberLeft(5)
        iNumberTop(i) = iY4Num
        sNumberText(i) = "-"

        ' Del sits right of the text box at x 342, wider than a digit at 73 pixels.
        i = ciKeyDel
        iNumberLeft(i) = 342
        iNumberTop(i) = iY1Num
        iNumberWidth(i) = 73
        sNumberText(i) = "<=Del"

        LbLValueName.Top = 4
        LbLValueName.Height = 25

        ' The text box spans x 152 to 333 in the first row. Left and Right go under its two ends,
        ' and Enter spans its full width below them.
        txtDigNumber.Top = iY1Num - 2
        txtDigNumber.Left = 152
        txtDigNumber.Width = 181
        txtDigNumber.Height = iY2_Num

        i = ciKeyLeft
        iNumberLeft(i) = txtDigNumber.Left
        iNumberTop(i) = iY2Num
        sNumberText(i) = "<-"

        i = ciKeyRight
        ' The Right key's left edge is 152 + 181 - 41 = 292, so its right edge lines up with the
        ' text box's right edge.
        iNumberLeft(i) = txtDigNumber.Left + txtDigNumber.Width - iX2_Num
        iNumberTop(i) = iY2Num
        sNumberText(i) = ">"

        i = ciKeyEnter
        iNumberLeft(i) = txtDigNumber.Left
        iNumberTop(i) = iY3Num
        iNumberWidth(i) = txtDigNumber.Width
        ' Enter is two rows tall plus one gap: 2 * 41 + 2 = 84, covering y 118 to 202.
        iNumberHeight(i) = 2 * iY2_Num + 2

        sNumberText(i) = "Enter"


        ' Error label top is 118 + 84 + 5 = 207. In numeric mode, Init_Virt_keyBoard_index sizes
        ' the form from this label.
        LbLErrMessage.Top = iNumberTop(i) + iNumberHeight(i) + 5
    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub Init_Char_Buttons()

        ' The layout must run first, because the loop reads the position, size and caption arrays
        ' it fills.
        Init_Char_ButtonsLocation()

        Dim i As Integer

        For i = ciMinSizeArrBtn_char To ciMaxSizeArrBtn
            ' Each button's Tag equals its index here. All buttons share cmdNumberBase_Click,
            ' which dispatches on Tag.
            cmdNumber(i) = New Button
            cmdNumber(i).Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
            cmdNumber(i).Location = New System.Drawing.Point(iNumberLeft(i), iNumberTop(i))
            cmdNumber(i).Name = "cmdNumber(i)"
            cmdNumber(i).BackColor = System.Drawing.SystemColors.Control
            cmdNumber(i).Size = New System.Drawing.Size(iNumberWidth(i), iNumberHeight(i))
            cmdNumber(i).Text = sNumberText(i)
            cmdNumber(i).Tag = i
            cmdNumber(i).Visible = True
            Controls.Add(cmdNumber(i))
            AddHandler cmdNumber(i).Click, AddressOf cmdNumberBase_Click

        Next i

    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub Init_NumberButtons()

        ' Builds buttons 0 to 15, adds hover handlers, records the starting value, and leaves
        ' Enter disabled until TextChanged sees a change. It must run after InitDKB has put the
        ' starting text into txtDigNumber.
        Init_ButtonsLocation()

        Dim i As Integer

        For i = 0 To ciMaxSizeArrBtn_Num
            cmdNumber(i) = New Button
            cmdNumber(i).Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
            cmdNumber(i).Location = New System.Drawing.Point(iNumberLeft(i), iNumberTop(i))
            cmdNumber(i).Name = "cmdNumber(i)"
            cmdNumber(i).BackColor = System.Drawing.SystemColors.Control
            cmdNumber(i).Size = New System.Drawing.Size(iNumberWidth(i), iNumberHeight(i))
            cmdNumber(i).TabIndex = 3
            cmdNumber(i).Text = sNumberText(i)
            cmdNumber(i).Tag = i
            cmdNumber(i).Visible = True
            Controls.Add(cmdNumber(i))
            AddHandler cmdNumber(i).Click, AddressOf cmdNumberBase_Click

        Next i

        ' Only the Left key tracks MouseDown and MouseUp.
        AddHandler Me.cmdNumber(ciKeyLeft).MouseDown, AddressOf cmdNumberBase_MouseDown
        AddHandler Me.cmdNumber(ciKeyLeft).MouseUp, AddressOf cmdNumberBase_MouseUp

        ' ciKeyLeft to ciKeyDel covers 11, 12 and 13 (Left, Right, Del). MouseMove shows a tooltip
        ' for these keys and MouseLeave hides it.
        For i = ciKeyLeft To ciKeyDel
            AddHandler Me.cmdNumber(i).MouseMove, AddressOf cmdNumberBase_MouseMove
            AddHandler Me.cmdNumber(i).MouseLeave, AddressOf cmdNumberBase_MouseLeave
        Next i

        ' The starting value lets TextChanged enable Enter only after the value differs from it.
        ' In numeric mode, CSng raises an exception if the text cannot be converted to a number.
        If Virt_keyBoard_Numeric Then
            fSenderStart = CSng(txtDigNumber.Text)
        Else
            sSenderStart = txtDigNumber.Text
        End If

        ' Enter starts disabled; only TextChanged turns it back on.
        cmdNumber(ciKeyEnter).Enabled = False

    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub cmdNumberBase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNumberBase.Click

        ' A Tag below 100 is a key code and is used directly. A letter button's Tag is 100 plus
        ' its alphabet position, decoded through iNumberIndex. For example, E has Tag 104,
        ' iNumberIndex(4) = 16, so Number_Click(16) inserts that button's caption.
        Dim index As Integer = CInt(sender.tag)
        If index >= 100 Then
            index = iNumberIndex(index - 100)
        End If
        Number_Click(index)

    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub InitDKB()

        ' Seeds the editing state from gsDigText, using "0" for empty text. The iPointer = 9 below
        ' is overwritten by the text length, which puts the caret after the last character.
        If gsDigText = "" Then gsDigText = "0"
        sNumberResult = gsDigText
        sStringResult = ""
        iPointer = 9
        sLeftPart = sNumberResult
        sRightPart = ""
        txtDigNumber.Text = sNumberResult
        txtDigNumber.Visible = True

        txtDigNumber.Enabled = True

        iPointer = Len(txtDigNumber.Text)

        iCurLen = Len(txtDigNumber.Text)

        ' Form size stored in iH and iW.
        iH = Me.Height
        iW = Me.Width

        ' SelectionLength is 0 so the next input inserts at the caret instead of replacing a
        ' selection.
        txtDigNumber.SelectionStart = iPointer
        txtDigNumber.SelectionLength = 0
    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub Number_Click(ByVal Index As Integer)
        ' Dispatches every button. Codes 0 to 15 select an editing action; indices 16 to 41 insert
        ' that letter button's caption. After any edit except Enter, it re-measures the text,
        ' applies the nine-character limit in numeric mode, and restores the caret.
        Dim sNum As String
        sNum = CStr(Index)


        Select Case Index
            Case ciKeyPoint
                Do_Point(sNum)

            Case ciKeyZero
                sNum = CStr(Index)
                Do_DigNum(sNum)

            Case ciKeyLeft
                ' Left and Right only move the caret, keeping it between 0 and iCurLen; the text
                ' is unchanged.
                If iPointer > 0 Then
                    iPointer = iPointer - 1
                End If

            Case ciKeyRight
                If iPointer < iCurLen Then
                    iPointer = iPointer + 1
                End If

            Case ciKeyDel
                Do_Del(sNum)

            Case ciKeyMinus
                Do_Minus(sNum)

            Case ciKeyEnter
                ' Do_Enter closes the form, so the post-edit code below must not run.
                Do_Enter()
                Exit Sub
            Case Else
                sNum = CStr(Index)
                ' 1 to 9 are digits. Anything else reaching here is a letter button index (16 to
                ' 41), whose caption Do_String inserts.
                If Index >= 1 And Index <= 9 Then
                    Do_DigNum(sNum)
                Else
                    Do_String(sNum)
                End If

        End Select

        iCurLen = Len(txtDigNumber.Text)
        LbLErrMessage.Text = ""
        If Virt_keyBoard_Numeric Then
            ' Over nine characters, digits, point and minus are disabled, but Del, Left and Right
            ' still work so the value can be shortened. At ten characters the keys are disabled;
            ' after deleting to nine, the next click re-enables them.
            If iCurLen > 9 Then
                LbLErrMessage.Text = "Number string is too long"
                LbLErrMessage.ForeColor = Color.Red
                Do_Numbers_Enabled(False)
            Else
                Do_Numbers_Enabled(True)
                LbLErrMessage.Text = ""
                LbLErrMessage.ForeColor = Color.Black
            End If
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            LbLErrMessage.Visible = (LbLErrMessage.Text <> "")
        End If
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        txtDigNumber.Focus()
        ' Clicking a button takes focus away from the text box. Refocusing first and then setting
        ' the selection shows the caret at the edit point.
        txtDigNumber.SelectionStart = iPointer
        txtDigNumber.SelectionLength = 0

    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub Do_Del(ByVal sNum As String)
        If sNum = CStr(ciKeyDel) Then

        End If
        ' Backspace removes the character just left of the caret. For "123" with the caret at 2:
        ' Left gives "1", iCurLen becomes 2, Right("123", 2 - 1) gives "3", so the result is "13"
        ' with the caret at 1. At caret 0 nothing changes.
        If iPointer > 0 Then
            Dim SRes As String
            SRes = Mid$(sNumberResult, iPointer, 1)
            iPointer = iPointer - 1
            iCurLen = iCurLen - 1
            Dim sLeftPart As String = LeftVB6(sNumberResult, iPointer)
            Dim sRightPart As String = RightVB6(sNumberResult, iCurLen - iPointer)
            sNumberResult = sLeftPart + sRightPart
            txtDigNumber.Text = sNumberResult
            iCurLen = Len(txtDigNumber.Text)
            If iCurLen = 0 Then

            End If
        End If

    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub Do_Point(ByVal sNum As String)

        ' Acts only for the point key code 10. It inserts "." at the caret, moving any existing
        ' point there.
        If sNum <> CStr(ciKeyPoint) Then
            Exit Sub
        End If

        sNum = "."
        iPointIndex = InStr(1, sNumberResult, ".")


        ' With a point already present, nothing changes if it is the last character. Nothing
        ' changes either if it sits just left of the caret, meaning its 1-based position equals
        ' iPointer.
        If iPointIndex > 0 Then
            If iPointIndex = iCurLen Then

                Exit Sub
            End If

            If iPointIndex = iPointer Then

                Exit Sub
            End If

            ' Otherwise the old point is removed first. If it was left of the caret, the caret
            ' moves back one so it stays between the same digits. For "12.5" with the caret at 1:
            ' the point at position 3 is removed, giving "125"; inserting at 1 gives "1.25" with
            ' the caret at 2.
            sNumberResult = Replace(sNumberResult, ".", "")

            iCurLen = Len(sNumberResult)

            If iPointIndex < iPointer Then
                iPointer = iPointer - 1
            End If

        ElseIf iPointIndex = 0 Then

        End If

        ' Splices the point in only when the caret lies within the text.
        If iCurLen - iPointer >= 0 Then

            Dim sLeftPart As String = LeftVB6(sNumberResult, iPointer)

            Dim sRightPart As String = RightVB6(sNumberResult, iCurLen - iPointer)
            sNumberResult = sLeftPart + sNum + sRightPart

            txtDigNumber.Text = sNumberResult

            iCurLen = Len(txtDigNumber.Text)

            iPointer = iPointer + 1
        Else
            Exit Sub
        End If

    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub Do_DigNum(ByVal sNum As String)

        ' Inserts the digit at the caret and moves the caret past it. For "45" with the caret at
        ' 1, key 7 gives "4" + "7" + "5" = "475" with the caret at 2. If the caret were past the
        ' end, the text stays as it was.
        Dim sLeftPart As String = LeftVB6(sNumberResult, iPointer)
        If iCurLen - iPointer >= 0 Then

            Dim sRightPart As String = RightVB6(sNumberResult, iCurLen - iPointer)
            iPointer = iPointer + 1
            sNumberResult = sLeftPart + sNum + sRightPart

        End If
        txtDigNumber.Text = sNumberResult

        iCurLen = Len(txtDigNumber.Text)

    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub Do_String(ByVal sNum As String)

        ' Works like Do_DigNum, but inserts the caption of the button whose index is sNum, so the
        ' current Shift case applies.
        Dim sLeftPart As String = LeftVB6(sNumberResult, iPointer)
        If iCurLen - iPointer >= 0 Then

            Dim sRightPart As String = RightVB6(sNumberResult, iCurLen - iPointer)
            iPointer = iPointer + 1
            Dim sChar As String = cmdNumber(CInt(sNum)).Text

            sNumberResult = sLeftPart + sChar + sRightPart

        End If
        txtDigNumber.Text = sNumberResult

        iCurLen = Len(txtDigNumber.Text)

    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub Do_Minus(ByVal sNum As String)
        ' In numeric mode, toggles a leading minus. If any "-" is present, every one is removed;
        ' otherwise one is prefixed. The caret and length shift by one to keep their place; for
        ' example, "12" with the caret at 2 becomes "-12" with the caret at 3.
        If Virt_keyBoard_Numeric Then

            Dim cur As String = txtDigNumber.Text

            ' Now search for the minus sign.

            If cur.IndexOf("-") >= 0 Then

                ' Strip the minus sign.

                txtDigNumber.Text = cur.Replace("-", "")
                If iPointer > 0 Then iPointer = iPointer - 1
                iCurLen = iCurLen - 1

            Else

                ' Insert the minus sign.
                txtDigNumber.Text = "-" & cur
                iPointer = iPointer + 1
                iCurLen = iCurLen + 1

            End If

            ' This routine edits txtDigNumber directly, so sNumberResult must be resynced from it.
            sNumberResult = txtDigNumber.Text
        Else
            ' In character mode, the minus key (index 15, caption "-") inserts an ordinary
            ' character at the caret.
            Do_String(sNum)
        End If

    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub Do_Enter()

        ' When IsNumeric2 accepts the text, it is copied into the Master_M_Form box selected by
        ' gsdrSender and Enter is marked as accepted. Otherwise the text becomes the log file name
        ' and Master_M_Form is flagged to create the file. The form closes in both cases.
        If IsNumeric2(txtDigNumber.Text) Then

            gVKB_User_clicked_Enter = True

            ' Each sdrSender value listed here writes exactly one box. A value with no Case sets
            ' the accepted flag but writes nothing.
            Select Case (gsdrSender)
                Case sdrSender.StaticWeightCalib
                    Master_M_Form.txtStaticWeightCalib.Text = txtDigNumber.Text
                Case sdrSender.VolumeItems
                    Master_M_Form.txtVolumeItems.Text = txtDigNumber.Text
                Case sdrSender.ZeroMin
                    Master_M_Form.txtZeroMin.Text = txtDigNumber.Text
                Case sdrSender.ZeroMax
                    Master_M_Form.txtZeroMax.Text = txtDigNumber.Text
                Case sdrSender.AutoZero_TimeLimit
                    Master_M_Form.txtAutoZero_TimeLimit.Text = txtDigNumber.Text
                Case sdrSender.MULTI_RAZFactor
                    Master_M_Form.txtMULTI_RAZFactor.Text = txtDigNumber.Text
                Case sdrSender.RS485address
                    Master_M_Form.txtRS485address.Text = txtDigNumber.Text
                Case sdrSender.Filter1
                    Master_M_Form.txtFilter1.Text = txtDigNumber.Text
                Case sdrSender.Filter2
                    Master_M_Form.txtFilter2.Text = txtDigNumber.Text
                Case sdrSender.Decimator
                    Master_M_Form.txtDecimator.Text = txtDigNumber.Text
                Case sdrSender.CorrectionFactor
                    Master_M_Form.txtCorrectionFactor.Text = txtDigNumber.Text
                Case sdrSender.MinTimeOnScale
                    Master_M_Form.txtMinTimeOnScale.Text = txtDigNumber.Text
                Case sdrSender.MaxTimeOnScale
                    Master_M_Form.txtMaxTimeOnScale.Text = txtDigNumber.Text
                Case sdrSender.NoiseCycle
                    Master_M_Form.txtNoiseCycle.Text = txtDigNumber.Text
                Case sdrSender.SensorTimeout
                    Master_M_Form.txtSensorTimeout.Text = txtDigNumber.Text
                Case sdrSender.SensorMinTime
                    Master_M_Form.txtSensorMinTime.Text = txtDigNumber.Text
                Case sdrSender.SensorMaxTime
                    Master_M_Form.txtSensorMaxTime.Text = txtDigNumber.Text
                Case sdrSender.MinValidWgt
                    Master_M_Form.txtMinWeight.Text = txtDigNumber.Text
                Case sdrSender.DelayOutOfRange
                    Master_M_Form.txtDelayOutOfRange.Text = txtDigNumber.Text

                Case sdrSender.DelayInRange
                    Master_M_Form.txtDelayInRange.Text = txtDigNumber.Text
                Case sdrSender.DurationInRange
                    Master_M_Form.txtDurationInRange.Text = txtDigNumber.Text
                Case sdrSender.DurationOutOfRange
                    Master_M_Form.txtDurationOutOfRange.Text = txtDigNumber.Text

                Case sdrSender.MaxValidWgt
                    Master_M_Form.txtMaxWeight.Text = txtDigNumber.Text

                Case sdrSender.ImpactTimeIn
                    Master_M_Form.txtIgnoreIN_time.Text = txtDigNumber.Text
                Case sdrSender.IgnoreOUT_time_ms
                    Master_M_Form.txtIgnoreOUT_time_ms.Text = txtDigNumber.Text
                Case sdrSender.Max_Gap_Time
                    Master_M_Form.txtMax_Gap_Time.Text = txtDigNumber.Text
                Case sdrSender.MinTBS
                    Master_M_Form.txtMinTBS.Text = txtDigNumber.Text
                Case sdrSender.TBS
                    Master_M_Form.txtTBS.Text = txtDigNumber.Text
                Case sdrSender.Extra_Time
                    Master_M_Form.txtExtra_Time.Text = txtDigNumber.Text
                Case sdrSender.BufferSize
                    Master_M_Form.txtBufferSize.Text = txtDigNumber.Text
                Case sdrSender.SensorSensitivity
                    Master_M_Form.TxtSensorEndDelay.Text = txtDigNumber.Text
                Case sdrSender.GraphNoiseSize
                    Master_M_Form.txtGraphNoiseSize.Text = txtDigNumber.Text
                Case sdrSender.MEST
                    Master_M_Form.txtZeroUponSensorIN.Text = txtDigNumber.Text
            End Select

        Else
            ' This path leaves gVKB_User_clicked_Enter False, so the Closed handler still restores
            ' the last text box's back colour.
            gsFile_Name_from_VKB = txtDigNumber.Text
            Master_M_Form.Flag_CreateLogFile = True
        End If
        Me.Close()

    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function LeftVB6(ByVal Str As String, ByVal Int As Integer) As String
        ' Strings.Left returns the whole string when the count exceeds its length, "" for 0, and
        ' throws ArgumentException for a negative count. The edit routines rely on the caret never
        ' going below 0.
        LeftVB6 = Strings.Left(Str, Int)
    End Function
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function RightVB6(ByVal Str As String, ByVal Int As Integer) As String
        ' Same rules counted from the right end. Callers pass iCurLen - iPointer to get the text
        ' right of the caret.
        RightVB6 = Strings.Right(Str, Int)
    End Function
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub frmKeyBoardC_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Order matters here. InitDKB fills the text before Init_NumberButtons reads the starting
        ' value. The letter buttons must exist before Init_Virt_keyBoard_index relabels them.
        ' Activ_Flag is set last so TextChanged skips every setup change.
        InitDKB()

        gsFile_Name_from_VKB = ""
        Init_NumberButtons()
        Init_Char_Buttons()
        Init_Virt_keyBoard_index()
        Activ_Flag = True

        ' Global flags set while the keyboard is open; the Closed handler reverses both.
        Flag_VirtualKeyBoard_is_Open = True

        Flag_User_not_wonts2saveLogFile = False
        MouseDownCounter = 0
        ' Baseline text for undoing physical keyboard input.
        txt_Last_Valid_Value = txtDigNumber.Text

        LbLToolTip.Text = ""
    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub frmKeyBoardC_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Unless a numeric Enter was accepted (it may have been a plain close or a file-name
        ' entry), the back colour of Master_M_Form's last text box is restored.
        If Not gVKB_User_clicked_Enter Then
            'Shift focus back
            Master_M_Form.RestoreBackColor4LastTxtBox_VirtKeyBoard(sender)
        End If
        ' Re-enables controls on Master_M_Form. Which set is enabled depends on whether its error
        ' label is empty.
        Master_M_Form.GrScaleTimingLastSumLimits.Enabled = True
        If Master_M_Form.lblErrMessage.Text = "" Then
            Master_M_Form.Do_cmd_Change_Enabled(True)
        Else
            Master_M_Form.Set__GR__Enabled(True)

            Master_M_Form.txtError.Enabled = True
        End If

        Flag_VirtualKeyBoard_is_Open = False

        Flag_User_not_wonts2saveLogFile = True

    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub txtDigNumber_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDigNumber.TextChanged
        ' Ignored until Load completes.
        If Not Activ_Flag Then
            Exit Sub
        End If

        ' The flag is cleared before the text is reset, because assigning sender.text raises
        ' TextChanged again. The nested call then sees the flag False and validates the restored
        ' text instead of repeating the warning.
        If Key_Press_Flag Then
            Key_Press_Flag = False
            sender.text = txt_Last_Valid_Value

            MessageBox.Show("To use your real keyboard uncheck '" + Master_M_Form.ChkVirtualKeyBoard.Text + "' option in 'General' tab", "Attention!!!", MessageBoxButtons.OK)
            txtDigNumber.Focus()
            txtDigNumber.SelectionStart = iPointer
            txtDigNumber.SelectionLength = 0

            Exit Sub
        End If


        Dim len4digits As Integer
        Dim DigNum As Single
        Dim stxt As String
        ' Numeric text enables Enter only if its value differs from fSenderStart, is at most
        ' 9999999, and its trimmed length is at most 9. With a start value of 5: "12" enables
        ' Enter; "5.0" equals 5 and disables it; "12345678" exceeds 9999999 and disables it.
        stxt = (sender.Text).Trim
        len4digits = stxt.Length
        If IsNumeric2(stxt) Then

            DigNum = System.Convert.ToSingle(stxt)

            If DigNum <> fSenderStart Then

                If DigNum > 9999999 Then
                    cmdNumber(ciKeyEnter).Enabled = False
                Else
                    If len4digits > 9 Then
                        cmdNumber(ciKeyEnter).Enabled = False

                    Else
                        cmdNumber(ciKeyEnter).Enabled = True
                    End If
                End If
            Else
                cmdNumber(ciKeyEnter).Enabled = False

            End If
        ElseIf stxt <> sSenderStart Then
            ' Non-numeric text enables Enter whenever it differs from sSenderStart.
            cmdNumber(ciKeyEnter).Enabled = True

        Else

            cmdNumber(ciKeyEnter).Enabled = False

        End If

        ' Stored after validation, so a later physical key press reverts to this text.
        txt_Last_Valid_Value = sender.text
    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub Init_Virt_keyBoard_index()


        ' Labels the 26 letter buttons and gives each a Tag equal to its letter's alphabet
        ' position (E = 4, W = 22, ...). Some tags are written with key constants of the same
        ' value: Q 16, O 14, L 11, N 13, M 12, P 15.
        ChkShift.Visible = Not (Virt_keyBoard_Numeric)
        Dim i As Integer


        i = ciMinSizeArrBtn_char
        cmdNumber(i).Tag = 4
        cmdNumber(i).Text = "E"
        iNumberIndex(CInt(cmdNumber(i).Tag)) = i

        i = i + 1
        cmdNumber(i).Tag = 22
        cmdNumber(i).Text = "W"

        i = i + 1
        cmdNumber(i).Tag = ciMinSizeArrBtn_char
        cmdNumber(i).Text = "Q"

        i = i + 1
        cmdNumber(i).Tag = 24
        cmdNumber(i).Text = "Y"

        i = i + 1
        cmdNumber(i).Tag = 19
        cmdNumber(i).Text = "T"

        i = i + 1
        cmdNumber(i).Tag = 17
        cmdNumber(i).Text = "R"

        i = i + 1
        cmdNumber(i).Tag = ciKeyEnter
        cmdNumber(i).Text = "O"

        i = i + 1
        cmdNumber(i).Tag = 8
        cmdNumber(i).Text = "I"

        i = i + 1
        cmdNumber(i).Tag = 20
        cmdNumber(i).Text = "U"

        i = i + 1
        cmdNumber(i).Tag = 3
        cmdNumber(i).Text = "D"

        i = i + 1
        cmdNumber(i).Tag = 18
        cmdNumber(i).Text = "S"

        i = i + 1
        cmdNumber(i).Tag = 0
        cmdNumber(i).Text = "A"

        i = i + 1
        cmdNumber(i).Tag = 7
        cmdNumber(i).Text = "H"

        i = i + 1
        cmdNumber(i).Tag = 6
        cmdNumber(i).Text = "G"

        i = i + 1
        cmdNumber(i).Tag = 5
        cmdNumber(i).Text = "F"

        i = i + 1
        cmdNumber(i).Tag = ciKeyLeft
        cmdNumber(i).Text = "L"

        i = i + 1
        cmdNumber(i).Tag = 10
        cmdNumber(i).Text = "K"

        i = i + 1
        cmdNumber(i).Tag = 9
        cmdNumber(i).Text = "J"

        i = i + 1
        cmdNumber(i).Tag = 2
        cmdNumber(i).Text = "C"

        i = i + 1
        cmdNumber(i).Tag = 23
        cmdNumber(i).Text = "X"

        i = i + 1
        cmdNumber(i).Tag = 25
        cmdNumber(i).Text = "Z"

        i = i + 1
        cmdNumber(i).Tag = ciKeyDel
        cmdNumber(i).Text = "N"

        i = i + 1
        cmdNumber(i).Tag = 1
        cmdNumber(i).Text = "B"

        i = i + 1

        cmdNumber(i).Tag = 21
        cmdNumber(i).Text = "V"

        i = i + 1

        cmdNumber(i).Tag = ciKeyRight
        cmdNumber(i).Text = "M"

        i = ciMaxSizeArrBtn
        cmdNumber(i).Tag = ciKeyMinus
        cmdNumber(i).Text = "P"

        Dim j As Integer
        Dim LastLine_Top_Coordinate As Single
        ' Records each button in iNumberIndex, then adds 100 to the Tag, since every Tag here
        ' matches its caption's position. Button 16 ("E") ends with Tag 104 and iNumberIndex(4) =
        ' 16. The offset keeps letter tags 0 to 25 apart from key codes 0 to 15 in
        ' cmdNumberBase_Click and Set_Virt_keyBorad_CHAR.
        For i = ciMinSizeArrBtn_char To ciMaxSizeArrBtn
            iNumberIndex(CInt(cmdNumber(i).Tag)) = i
            j = Asc(cmdNumber(i).Text) - Asc("A")
            If cmdNumber(i).Tag <> j Then
            Else
                cmdNumber(i).Tag += 100
            End If
            ' Rewrites the caption from j, which gives the same uppercase letter.
            cmdNumber(i).Text = Chr(j + Asc("A"))
        Next i

        If Virt_keyBoard_Numeric Then
            ' Numeric mode ends the form just below the error label, adding the frame size (outer
            ' height minus client height) to get the outer height.
            LastLine_Top_Coordinate = LbLErrMessage.Top + LbLErrMessage.Height
            Me.Height = LastLine_Top_Coordinate + (Me.Height - Me.ClientSize.Height)
        Else
            ' Character mode sets the outer height to the last letter row's top plus two button
            ' heights: 336 + 82 = 418. Shift is bottom-aligned with Enter in the Del column, and
            ' Clear sits just above it.
            LastLine_Top_Coordinate = cmdNumber(ciMaxSizeArrBtn).Top + 2 * cmdNumber(ciMaxSizeArrBtn).Height
            Me.Height = LastLine_Top_Coordinate
            ChkShift.Visible = True

            ChkShift.Top = cmdNumber(ciKeyEnter).Top + cmdNumber(ciKeyEnter).Height - ChkShift.Height
            ChkShift.Left = cmdNumber(ciKeyDel).Left
            BtnClear.Visible = True
            BtnClear.Top = ChkShift.Top - BtnClear.Height
            BtnClear.Left = ChkShift.Left

        End If

    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub Set_Virt_keyBorad_CHAR(ByVal Up2Lo1case As Integer)
        ' Rebuilds each letter caption from its Tag: Tag - 100 is the alphabet position, added to
        ' "A" for 2 or to "a" otherwise. For example, Tag 104 with "a" gives Chr(97 + 4) = "e".
        ' This relies on the 100 offset from Init_Virt_keyBoard_index, so it only works after
        ' Load.
        Dim i As Integer
        Dim chChar As Integer
        If Up2Lo1case = 2 Then
            chChar = AscW("A")
        Else
            chChar = AscW("a")
        End If


        For i = ciMinSizeArrBtn_char To ciMaxSizeArrBtn

            ' Refresh repaints each caption immediately.
            cmdNumber(i).Text = Chr(-100 + cmdNumber(i).Tag + chChar)
            cmdNumber(i).Refresh()

        Next i

    End Sub

    Private Sub ChkShift_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkShift.Click


        ' Checked Shift gives uppercase letters; unchecked gives lowercase.
        If ChkShift.CheckState = CheckState.Checked Then

            Set_Virt_keyBorad_CHAR(2)
        Else
            Set_Virt_keyBorad_CHAR(1)
        End If

    End Sub

    Private Sub BtnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClear.Click
        ' Empties the value and puts the caret at 0. iCurLen is recomputed by Number_Click on the
        ' next key press.
        iPointer = 0
        sNumberResult = ""
        txtDigNumber.Text = ""
    End Sub

    Private Sub txtDigNumber_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDigNumber.KeyPress
        ' Any real key press sets the flag; the TextChanged it causes undoes the change.
        Key_Press_Flag = True
    End Sub

    Public Sub Do_Numbers_Enabled(ByVal FT As Boolean)
        Dim i As Integer
        ' Indices 0 to 10 cover digits 0 to 9 and the point, plus minus. Left, Right, Del and
        ' Enter are untouched, so characters can still be removed.
        For i = 0 To 10
            cmdNumber(i).Enabled = FT
        Next i
        cmdNumber(ciKeyMinus).Enabled = FT
    End Sub

    Private Sub TimerVirtKBRD_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerVirtKBRD.Tick
        ' The counter is shared and counts all ticks since the form loaded, not since a message
        ' appeared.
        iTimerCounterVKD = iTimerCounterVKD + 1
        If iTimerCounterVKD > 999999 Then iTimerCounterVKD = 0

        If LbLErrMessage.Text <> "" Then
            ' While a message shows, the label moves 2 pixels right or left on alternate ticks, so
            ' it shakes in place. Once the counter passes 50, the message is cleared and the label
            ' returns to x 10 (the value of ciKeyPoint).
            If iTimerCounterVKD > 50 Then
                LbLErrMessage.Text = ""
                LbLErrMessage.Left = ciKeyPoint  ' 10

            Else
                If iTimerCounterVKD Mod 2 = 0 Then
                    LbLErrMessage.Left = LbLErrMessage.Left + 2
                Else
                    LbLErrMessage.Left = LbLErrMessage.Left - 2
                End If
            End If
        End If

        ' The tooltip label stays visible while the mouse is over Left, Right or Del; the Select
        ' has no actions.
        If ToolTipCounter > 0 Then
            LbLToolTip.Visible = True
            Select Case ToolTipCounter
                Case ciKeyLeft


            End Select
        Else
            LbLToolTip.Visible = False
        End If
    End Sub

    Private Sub cmdNumberBase_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdNumberBase.MouseDown
        ' MouseDownCounter: counted up on MouseDown and reset on MouseUp, for the Left key only.
        MouseDownCounter += 1
    End Sub

    Private Sub cmdNumberBase_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdNumberBase.MouseUp
        MouseDownCounter = 0
    End Sub

    Private Sub txtDigNumber_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDigNumber.Click

        ' Keeps iPointer in step when the caret is placed in the text box by a mouse click.
        iPointer = Me.txtDigNumber.SelectionStart
    End Sub

    Private Sub cmdNumberBase_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdNumberBase.MouseMove
        ' Only keys 11 to 13 have this handler, so the Tag is a key code. Text and position are
        ' set only while the label is empty: the first move places it below the button, and
        ' MouseLeave clears it for the next button.
        Dim iTag As Integer = sender.Tag
        ToolTipCounter = iTag

        If LbLToolTip.Text = "" Then
            LbLToolTip.Left = sender.left
            LbLToolTip.Top = sender.top + sender.height
            Select Case ToolTipCounter
                Case ciKeyLeft
                    LbLToolTip.Text = " Move cursor left "
                Case ciKeyRight
                    LbLToolTip.Text = " Move cursor right "
                Case ciKeyDel
                    LbLToolTip.Text = " Backspace "
            End Select
        End If

    End Sub

    Private Sub cmdNumberBase_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNumberBase.MouseLeave
        ToolTipCounter = 0
        LbLToolTip.Text = ""
    End Sub
End Class
