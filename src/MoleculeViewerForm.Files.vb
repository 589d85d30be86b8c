' Lets the user move, rotate and zoom a molecule drawn in MainPicture, and loads that molecule
' from comma-separated lines or PDB files into the shared _atoms array. Every loader fills _atoms
' with one entry per atom followed by one entry per bond segment, and sets _lastAtomIndex to the
' last index. The drag, zoom and timer handlers then change the coordinates of entries 0 to
' _lastAtomIndex in place and call RenderMolecule to redraw. Zoom keeps the factor it last applied
' in Magnification so it can divide it out before applying a new one. Bond entries copy their
' endpoints' coordinates at load time, so atoms must be filled before bonds.
Option Explicit On 

Imports System.Math
Imports System.IO

Partial Public Class MoleculeViewerForm
    Inherits System.Windows.Forms.Form

#Region "Misc Drawing Functions"
    ''' <summary>
    ''' Takes one fixed step of 10 on an axis whenever the pointer is more than 10 pixels from that
    ''' axis's anchor (_dragX or _dragY), whatever the actual distance. For example, with the anchor
    ''' at X 50 and the pointer at 63, there is one step right and the anchor becomes 63; a later
    ''' move to 70 (7 pixels) does nothing.
    ''' </summary>
    Private Sub DragAtoms(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MainPicture.MouseMove
        Dim moved As Boolean = False
        Dim i As Integer
        ' Only pointer positions that are both right of x 100 and below y 245 are ignored; either
        ' condition alone does not stop dragging.
        If e.X > 100 And e.Y > 245 Then
            Exit Sub
        End If
        ' Drag handling is skipped while _isSelecting is set, and for a move with no button down.
        If _isSelecting Or e.Button = MouseButtons.None Then Exit Sub
        If Abs(_dragX - e.X) > 10 Then
            moved = True
            ' With _moveAllAtoms set, the whole molecule is translated, shifting both ends of
            ' every bond entry so segments stay attached; otherwise each entry is rotated about
            ' the Y axis by 10, in the direction of the mouse motion.
            If e.X > _dragX Then
                If _moveAllAtoms Then
                    For i = 0 To _lastAtomIndex
                        _atoms(i).X = _atoms(i).X + 10
                        _atoms(i).BondedX = _atoms(i).BondedX + 10
                    Next
                Else
                    For i = 0 To _lastAtomIndex
                        _atoms(i) = RotateYReverse(_atoms(i), 10)
                    Next
                End If
            Else
                If _moveAllAtoms Then
                    For i = 0 To _lastAtomIndex
                        _atoms(i).X = _atoms(i).X - 10
                        _atoms(i).BondedX = _atoms(i).BondedX - 10
                    Next
                Else
                    For i = 0 To _lastAtomIndex
                        _atoms(i) = RotateY(_atoms(i), 10)
                    Next
                End If
            End If
            ' The anchor moves to the pointer only after a step is taken, so a slow drag
            ' accumulates until it passes the 10-pixel threshold.
            _dragX = e.X
        End If
        If Abs(_dragY - e.Y) > 10 Then
            moved = True
            ' Screen Y grows downward, so moving the pointer up (smaller e.Y) lowers Y or rotates
            ' with RotateXReverse.
            If e.Y < _dragY Then
                If _moveAllAtoms Then
                    For i = 0 To _lastAtomIndex
                        _atoms(i).Y = _atoms(i).Y - 10
                        _atoms(i).BondedY = _atoms(i).BondedY - 10
                    Next
                Else
                    For i = 0 To _lastAtomIndex
                        _atoms(i) = RotateXReverse(_atoms(i), 10)
                    Next
                End If
            Else
                If _moveAllAtoms Then
                    For i = 0 To _lastAtomIndex
                        _atoms(i).Y = _atoms(i).Y + 10
                        _atoms(i).BondedY = _atoms(i).BondedY + 10
                    Next
                Else
                    For i = 0 To _lastAtomIndex
                        _atoms(i) = RotateX(_atoms(i), 10)
                    Next
                End If
            End If
            _dragY = e.Y
        End If
        ' Redraws only when at least one axis stepped, so small mouse moves don't trigger a
        ' render.
        If moved Then
            MainPicture.Image = RenderMolecule()
        End If
    End Sub
#End Region

#Region "Zoom handler"
    ''' <summary>
    ''' Scales every coordinate, both bond ends and _atomRadius to the trackbar value divided by 10,
    ''' first dividing out Magnification so factors don't compound. For example, with Magnification
    ''' 1.5 and a trackbar value of 20, values are divided by 1.5 and then multiplied by 2, a net
    ''' 4/3, and Magnification becomes 2.
    ''' </summary>
    Private Sub ApplyZoom(ByVal sender As System.Object, ByVal e As System.EventArgs) _
Handles RotationTrackBar.ValueChanged
        'the dimmensions of the 3d objects, resize them
        Dim i As Integer
        ' Rescaling runs only while _isFormLoaded is set.
        If _isFormLoaded Then
            ' Magnification must be nonzero and must equal the scale currently on the coordinates
            ' for this division to restore the unscaled values.
            For i = 0 To _lastAtomIndex
                _atoms(i).X = _atoms(i).X / Magnification
                _atoms(i).Y = _atoms(i).Y / Magnification
                _atoms(i).Z = _atoms(i).Z / Magnification
                _atoms(i).BondedX = _atoms(i).BondedX / Magnification
                _atoms(i).BondedY = _atoms(i).BondedY / Magnification
                _atoms(i).BondedZ = _atoms(i).BondedZ / Magnification
            Next
            _atomRadius = _atomRadius / Magnification
            ' The / operator is floating-point division, so a trackbar value of 15 gives 1.5.
            Zoom = RotationTrackBar.Value / 10
            For i = 0 To _lastAtomIndex
                _atoms(i).X = _atoms(i).X * Zoom
                _atoms(i).Y = _atoms(i).Y * Zoom
                _atoms(i).Z = _atoms(i).Z * Zoom
                _atoms(i).BondedX = _atoms(i).BondedX * Zoom
                _atoms(i).BondedY = _atoms(i).BondedY * Zoom
                _atoms(i).BondedZ = _atoms(i).BondedZ * Zoom
            Next
            _atomRadius = _atomRadius * Zoom
            Magnification = Zoom
            MainPicture.Image = RenderMolecule()
        End If
    End Sub

    ''' <summary>
    ''' Each timer tick applies the same 10-step RotateYReverse as a rightward drag in rotate mode,
    ''' so the molecule spins continuously, then redraws.
    ''' </summary>
    Private Sub NudgeAllAtoms(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RotateTimer.Tick
        Dim i As Integer
        For i = 0 To _lastAtomIndex
            _atoms(i) = RotateYReverse(_atoms(i), 10)
        Next
        MainPicture.Image = RenderMolecule()
    End Sub
#End Region

    Public Structure AtomSortEntry
        Dim Magnitude As Double
        Dim Count As Integer
    End Structure
    Public Structure Point3D
        Dim CoordX As Double
        Dim CoordY As Double
        Dim CoordZ As Double
    End Structure
    ''' <summary>
    ''' Holds one drawable entry: an atom when IsLoaded is True (X, Y, Z from the file, MidZ equal
    ''' to Z), or a bond segment from X, Y, Z to BondedX, BondedY, BondedZ with MidZ their average
    ''' Z; the loaders here never set SerialNumber, and they leave Element and IsLoaded unset on
    ''' bond entries.
    ''' </summary>
    Public Structure Atom
        Dim X As Double
        Dim Y As Double
        Dim Z As Double
        Dim BondedX As Double
        Dim BondedY As Double
        Dim BondedZ As Double
        Dim IsLoaded As Boolean
        Dim MidZ As Double
        Dim Element As String
        Dim SerialNumber As Integer
    End Structure

#Region "Routines for reading molecule files"
    ''' <summary>
    ''' Reads the file twice: once to count lines up to the first blank line or end of file, then to
    ''' copy that many lines. Each line is serial,element,x,y,z followed by any number of bonded
    ''' serials; serials are 1-based and must match the line's position, since serial k is read as
    ''' _atoms(k-1).
    ''' </summary>
    Public Function LoadMoleculeFromCsv(ByVal input_filename As String)
        'direct reading of comma separated atom files
        Dim n As Integer
        Dim filehandle As StreamReader
        Dim elements() As String
        Dim total As Integer
        Dim transferarray() As String
        Dim cubeblock As String
        Dim i, natoms As Integer
        Dim dasatom As Integer

        ' Starts at -1 because the loop also counts the read that returns the blank line (or
        ' Nothing at end of file, which compares equal to an empty string).
        total = -1

        ' Loading a molecule makes the Labels and Select tools available.
        If Not (LabelsToolButton.Enabled) Then LabelsToolButton.Enabled = True
        If Not SelectToolButton.Enabled Then SelectToolButton.Enabled = True

        filehandle = New StreamReader(input_filename)
        Do
            'the first blank line is the end of the file.
            cubeblock = filehandle.ReadLine()
            total = total + 1
        Loop Until cubeblock = ""
        filehandle.Close()

        ReDim transferarray(total - 1)

        filehandle = New StreamReader(input_filename)
        For n = 0 To total - 1
            transferarray(n) = filehandle.ReadLine()
        Next n
        filehandle.Close()

        ' Counts bond segments: a line whose upper bound u is above 4 has u-4 partner fields. For
        ' example, "3,C,1.0,2.0,0.5,1,4" has u=6, giving 2 bonds.
        For n = 0 To total - 1
            cubeblock = transferarray(n)
            elements = cubeblock.Split(",")
            If elements.GetUpperBound(0) > 4 Then
                natoms = natoms + elements.GetUpperBound(0) - 4
            End If

        Next

        'process along all the lines

        Dim bondpoints(natoms - 1) As String

        ' Records each bond as "own serial,partner serial", so the example line yields "3,1" and
        ' "3,4"; a bond listed on both atoms' lines is stored twice.
        For n = 0 To total - 1
            cubeblock = transferarray(n)
            elements = cubeblock.Split(",")
            If elements.GetUpperBound(0) > 4 Then
                For i = 1 To elements.GetUpperBound(0) - 4
                    bondpoints(dasatom) = elements(0) + "," + elements(i + 4)
                    dasatom = dasatom + 1
                Next
            End If
        Next

        ' Atoms occupy indices 0 to total-1 and bonds occupy total to total+natoms-1. With no
        ' bonds, natoms is 0, bondpoints is empty, and the bond loop below runs from total to
        ' total-1, that is, not at all.
        _lastAtomIndex = total + natoms - 1

        ReDim _atoms(_lastAtomIndex)

        ' Atoms must be filled before the bond loop, which copies endpoint coordinates out of
        ' these entries. CDbl parses numbers with the current culture's format.
        For n = 0 To total - 1
            cubeblock = transferarray(n)
            elements = cubeblock.Split(",")
            _atoms(n).Element = elements(1)
            _atoms(n).X = CDbl(elements(2))
            _atoms(n).Y = CDbl(elements(3))
            _atoms(n).Z = CDbl(elements(4))
            _atoms(n).MidZ = CDbl(elements(4))
            _atoms(n).IsLoaded = True
        Next

        dasatom = 0

        ' Starts at index total; each segment copies coordinates from its two atoms at serial-1,
        ' and MidZ is the average of the two Z values.
        For n = _lastAtomIndex - (natoms - 1) To (_lastAtomIndex)
            cubeblock = bondpoints(dasatom)
            elements = cubeblock.Split(",")
            _atoms(n).X = _atoms(CInt(elements(0)) - 1).X
            _atoms(n).Y = _atoms(CInt(elements(0)) - 1).Y
            _atoms(n).Z = _atoms(CInt(elements(0)) - 1).Z

            _atoms(n).BondedX = _atoms(CInt(elements(1)) - 1).X
            _atoms(n).BondedY = _atoms(CInt(elements(1)) - 1).Y
            _atoms(n).BondedZ = _atoms(CInt(elements(1)) - 1).Z

            _atoms(n).MidZ = (_atoms(n).Z + _atoms(n).BondedZ) / 2
            dasatom = dasatom + 1
        Next

    End Function

    ''' <summary>
    ''' Uses the same parsing and array layout as LoadMoleculeFromCsv, but takes the comma-separated
    ''' lines from the array LoadMoleculeAtoms returns for molecule_name instead of a file, and
    ''' every element is parsed with no blank-line stop.
    ''' </summary>
    Public Function LoadMoleculeFromLines(ByVal molecule_name As String)
        'reading of atom lines delivered by LoadMoleculeAtoms
        Dim n As Integer
        Dim elements() As String
        Dim total As Integer
        Dim transferarray() As String
        Dim cubeblock As String
        Dim i, natoms As Integer
        Dim dasatom As Integer

        total = -1

        If Not (LabelsToolButton.Enabled) Then LabelsToolButton.Enabled = True
        If Not SelectToolButton.Enabled Then SelectToolButton.Enabled = True

        ' total is the element count of the returned array (upper bound plus one).
        total = LoadMoleculeAtoms(molecule_name).GetUpperBound(0) + 1
        ReDim transferarray(LoadMoleculeAtoms(molecule_name).GetUpperBound(0))
        transferarray = LoadMoleculeAtoms(molecule_name)

        For n = 0 To total - 1
            cubeblock = transferarray(n)
            elements = cubeblock.Split(",")
            If elements.GetUpperBound(0) > 4 Then
                natoms = natoms + elements.GetUpperBound(0) - 4
            End If

        Next

        'process along all the lines

        Dim bondpoints(natoms - 1) As String

        For n = 0 To total - 1
            cubeblock = transferarray(n)
            elements = cubeblock.Split(",")
            If elements.GetUpperBound(0) > 4 Then
                For i = 1 To elements.GetUpperBound(0) - 4
                    bondpoints(dasatom) = elements(0) + "," + elements(i + 4)
                    dasatom = dasatom + 1
                Next
            End If
        Next

        _lastAtomIndex = total + natoms - 1

        ReDim _atoms(_lastAtomIndex)

        For n = 0 To total - 1
            cubeblock = transferarray(n)
            elements = cubeblock.Split(",")
            _atoms(n).Element = elements(1)
            _atoms(n).X = CDbl(elements(2))
            _atoms(n).Y = CDbl(elements(3))
            _atoms(n).Z = CDbl(elements(4))
            _atoms(n).MidZ = CDbl(elements(4))
            _atoms(n).IsLoaded = True
        Next

        dasatom = 0

        For n = _lastAtomIndex - (natoms - 1) To (_lastAtomIndex)
            cubeblock = bondpoints(dasatom)
            elements = cubeblock.Split(",")
            _atoms(n).X = _atoms(CInt(elements(0)) - 1).X
            _atoms(n).Y = _atoms(CInt(elements(0)) - 1).Y
            _atoms(n).Z = _atoms(CInt(elements(0)) - 1).Z

            _atoms(n).BondedX = _atoms(CInt(elements(1)) - 1).X
            _atoms(n).BondedY = _atoms(CInt(elements(1)) - 1).Y
            _atoms(n).BondedZ = _atoms(CInt(elements(1)) - 1).Z

            _atoms(n).MidZ = (_atoms(n).Z + _atoms(n).BondedZ) / 2
            dasatom = dasatom + 1
        Next
    End Function

    ''' <summary>
    ''' Converts a PDB file into the comma-separated line format used by the other loaders, then
    ''' builds _atoms the same way. ATOM and HETATM records become atom lines; CONECT records append
    ''' their partner serials to the matching atom line, which must be at position serial-1 among
    ''' the atom records.
    ''' </summary>
    Public Function LoadPdbFile(ByVal inp_filename As String)
        'reading file as .pdb
        Dim atomIndex, conectIndex, dasatom As Integer
        Dim transferarray() As String
        Dim line As String
        Dim total As Integer

        total = -1

        If Not (LabelsToolButton.Enabled) Then LabelsToolButton.Enabled = True
        If Not SelectToolButton.Enabled Then SelectToolButton.Enabled = True

        Dim n, natoms, serial, commaPos, atomCount, conectCount As Integer
        Dim atomLines(), conectLines() As String
        Dim bondpoints() As String
        Dim cubeblock As String
        Dim elements(), bondElements() As String
        Dim i As Integer
        Dim filehandle As StreamReader
        Dim innerEx As Exception
        Dim message As String

        Try
            filehandle = New StreamReader(inp_filename)
            ' Comparing a String with Nothing is also True for an empty line, so counting stops at
            ' the first blank line as well as at end of file, and later lines are never read.
            Do
                line = filehandle.ReadLine()
                total = total + 1
            Loop Until line = Nothing
            filehandle.Close()

            filehandle = New StreamReader(inp_filename)
            For i = 1 To total
                line = filehandle.ReadLine()
                ' Records are classified by their trimmed, upper-cased first six columns; lines
                ' shorter than six characters are skipped.
                If Not line = "" And line.Length >= 6 Then
                    If UCase(Trim(line.Substring(0, 6))) = "ATOM" Or UCase(Trim(line.Substring(0, 6))) = "HETATM" Then
                        atomCount = atomCount + 1
                    ElseIf UCase(Trim(line.Substring(0, 6))) = "CONECT" Then
                        conectCount = conectCount + 1
                    End If
                End If
            Next
            filehandle.Close()

            ' Counted first so the arrays can be sized exactly before the third pass fills them in
            ' file order.
            ReDim atomLines(atomCount - 1)
            ReDim conectLines(conectCount - 1)
            ReDim transferarray(atomCount - 1)

            filehandle = New StreamReader(inp_filename)
            For i = 1 To total
                line = filehandle.ReadLine()
                If Not line = "" And line.Length >= 6 Then
                    If UCase(Trim(line.Substring(0, 6))) = "ATOM" Or UCase(Trim(line.Substring(0, 6))) = "HETATM" Then
                        atomLines(atomIndex) = line
                        atomIndex = atomIndex + 1
                    ElseIf UCase(Trim(line.Substring(0, 6))) = "CONECT" Then
                        conectLines(conectIndex) = line
                        conectIndex = conectIndex + 1
                    End If
                End If
            Next
            filehandle.Close()

            total = atomCount

            For n = 0 To total - 1
                cubeblock = atomLines(n)
                ' Reads fixed PDB columns: serial 7-11, atom name 13-15 (used as Element), x
                ' 31-38, y 39-46 and z 47-54; a line shorter than 54 characters throws and lands
                ' in the Catch.
                cubeblock = Trim(cubeblock.Substring(6, 5)) & "," & Trim(cubeblock.Substring(12, 3)) & "," & _
                    Trim(cubeblock.Substring(30, 8)) & "," & Trim(cubeblock.Substring(38, 8)) & "," & _
                    Trim(cubeblock.Substring(46, 8))
                transferarray(n) = cubeblock
            Next

            For i = 0 To conectCount - 1
                cubeblock = conectLines(i)
                ' Turns, for example, "CONECT    1    2    5" into "1,2,5". The trailing space
                ' lets " 0 " drop zero partner fields even at line end. Then the record name is
                ' cut off and runs of spaces are shrunk step by step to single spaces. Those
                ' spaces become commas, and the leading comma and up to two trailing commas are
                ' removed.
                cubeblock = cubeblock & " "
                cubeblock = Replace(cubeblock, " 0 ", "")
                cubeblock = cubeblock.Substring(6, cubeblock.Length - 6)
                cubeblock = Replace(cubeblock, "     ", "    ")
                cubeblock = Replace(cubeblock, "    ", "   ")
                cubeblock = Replace(cubeblock, "   ", "  ")
                cubeblock = Replace(cubeblock, "  ", " ")
                cubeblock = Replace(cubeblock, " ", ",")
                If cubeblock.Substring(0, 1) = "," Then
                    cubeblock = cubeblock.Substring(1, cubeblock.Length - 1)
                End If
                If cubeblock.Substring(cubeblock.Length - 1, 1) = "," Then
                    cubeblock = cubeblock.Substring(0, cubeblock.Length - 1)
                End If
                If cubeblock.Substring(cubeblock.Length - 1, 1) = "," Then
                    cubeblock = cubeblock.Substring(0, cubeblock.Length - 1)
                End If
                elements = cubeblock.Split(",")
                ' commaPos is the zero-based index of the first comma, so the text appended to
                ' atom line serial-1 is ",2,5", giving "1,N,x,y,z,2,5" in the CSV layout; several
                ' CONECT records for one atom all append.
                serial = CInt(elements(0))
                commaPos = InStr(cubeblock, ",") - 1
                transferarray(serial - 1) = transferarray(serial - 1) & cubeblock.Substring(commaPos, cubeblock.Length - commaPos)
            Next

            For n = 0 To total - 1
                cubeblock = transferarray(n)
                elements = cubeblock.Split(",")
                If elements.GetUpperBound(0) > 4 Then
                    natoms = natoms + elements.GetUpperBound(0) - 4
                End If
            Next

            ReDim bondpoints(natoms - 1)

            For n = 0 To total - 1
                cubeblock = transferarray(n)
                elements = cubeblock.Split(",")
                If elements.GetUpperBound(0) > 4 Then
                    For i = 1 To elements.GetUpperBound(0) - 4
                        bondpoints(dasatom) = elements(0) + "," + elements(i + 4)
                        dasatom = dasatom + 1
                    Next
                End If
            Next

            _lastAtomIndex = total + natoms - 1

            ReDim _atoms(_lastAtomIndex)

            For n = 0 To total - 1
                cubeblock = transferarray(n)
                elements = cubeblock.Split(",")
                _atoms(n).Element = elements(1)
                _atoms(n).X = CDbl(elements(2))
                _atoms(n).Y = CDbl(elements(3))
                _atoms(n).Z = CDbl(elements(4))
                _atoms(n).MidZ = CDbl(elements(4))
                _atoms(n).IsLoaded = True
            Next

            dasatom = 0

            For n = _lastAtomIndex - (natoms - 1) To (_lastAtomIndex)
                cubeblock = bondpoints(dasatom)
                bondElements = cubeblock.Split(",")
                _atoms(n).X = _atoms(CInt(bondElements(0)) - 1).X
                _atoms(n).Y = _atoms(CInt(bondElements(0)) - 1).Y
                _atoms(n).Z = _atoms(CInt(bondElements(0)) - 1).Z

                _atoms(n).BondedX = _atoms(CInt(bondElements(1)) - 1).X
                _atoms(n).BondedY = _atoms(CInt(bondElements(1)) - 1).Y
                _atoms(n).BondedZ = _atoms(CInt(bondElements(1)) - 1).Z

                _atoms(n).MidZ = (_atoms(n).Z + _atoms(n).BondedZ) / 2
                dasatom = dasatom + 1
            Next
        Catch ex As Exception
            ' Any failure is shown as one message listing the exception and each nested
            ' InnerException, and is not rethrown; _atoms and _lastAtomIndex keep whatever was
            ' assigned before the failure.
            innerEx = ex
            message = "Exception: " & vbLf & innerEx.Message
            Do While Not innerEx.InnerException Is Nothing
                message = message & vbLf & vbLf & "INNER Exception: " & vbLf & innerEx.InnerException.Message
                innerEx = innerEx.InnerException
            Loop
            MessageBox.Show(message, "Error Caught")
        End Try

    End Function

#End Region

End Class
