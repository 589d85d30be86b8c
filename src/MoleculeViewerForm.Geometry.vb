' Builds crystal unit cells for display and supplies the axis rotations that turn atoms in space.
' BuildLattice fills four local cells (body-centred, face-centred, hexagonal and simple cubic),
' tilts each one with fixed calls to the Rotate functions, and copies the one named by its
' argument into the shared _atoms array, setting _lastAtomIndex and _atomRadius. Each Rotate
' function takes an atom by value and returns a rotated copy, also turning its bond end point when
' the atom is not flagged as loaded. FitSitesToView rescales whatever _atoms holds so that its
' largest extent spans 160 units, and it needs _atoms to hold at least one entry.
Option Strict Off
Option Explicit On
Partial Public Class MoleculeViewerForm
	Inherits System.Windows.Forms.Form
	
	
	''' <summary>
	''' Declared with no return type, so under Option Strict Off it returns Object and yields
	''' Nothing; its work is the change to _atoms, _lastAtomIndex and _atomRadius. All four cells
	''' are built on every call, though only one is copied.
	''' </summary>
	Private Function BuildLattice(ByVal latticeType As String)
        ' Both buttons end disabled on every call, even when latticeType matches no case below.
        If LabelsToolButton.Enabled = True Then
            LabelsToolButton.Enabled = False
        End If
        If SelectToolButton.Enabled = True Then
            SelectToolButton.Enabled = False
        End If
		
		Dim cell(8) As Atom 'Coordinates of atoms in unit cell
		Dim a As Double = 65 'Side length
        
		Dim FCC_cell(13) As Atom
		Dim FCC_a As Double = 65
		Dim hcp_cell(16) As Atom
		Dim hcp_a As Double = 65
		Dim SC_cell(7) As Atom
		Dim SC_a As Double = 65
		
		Dim rt3_inv As Double = 0.577350269 'rt3_inv = 1/sqrt(3)
		
		Dim t45 As Double = 0.707106781 't45 = sin(45 degrees)
        ' With r = 0.5, pot = sqrt(3 × 0.25) ≈ 0.866, so the hexagon sites (0, ±1) and (±0.866,
        ' ±0.5) all lie 1 unit from the axis, which is 65 after multiplying by hcp_a.
        Dim r As Double = 0.5
        
		Dim pot As Double = Math.Pow(3 * Math.Pow(r, 2), 0.5)
		Dim hcp_mid_z As Double = 1.633 * r '1.633 = Height of central layer of hcp cell above base
		
		' Corners sit at ±0.5 × 65 = ±32.5, so the cube edge is 65. The coordinates use hcp_a
		' while the SC case takes _atomRadius from SC_a; both are 65.
		SC_cell(0).X = 0.5 * hcp_a
		SC_cell(0).Y = -0.5 * hcp_a
		SC_cell(0).Z = 0.5 * hcp_a
		SC_cell(1).X = 0.5 * hcp_a
		SC_cell(1).Y = 0.5 * hcp_a
		SC_cell(1).Z = -0.5 * hcp_a
		SC_cell(2).X = -0.5 * hcp_a
		SC_cell(2).Y = 0.5 * hcp_a
		SC_cell(2).Z = 0.5 * hcp_a
		SC_cell(3).X = 0.5 * hcp_a
		SC_cell(3).Y = 0.5 * hcp_a
		SC_cell(3).Z = 0.5 * hcp_a
		SC_cell(4).X = -0.5 * hcp_a
		SC_cell(4).Y = -0.5 * hcp_a
		SC_cell(4).Z = 0.5 * hcp_a
		SC_cell(5).X = -0.5 * hcp_a
		SC_cell(5).Y = 0.5 * hcp_a
		SC_cell(5).Z = -0.5 * hcp_a
		SC_cell(6).X = 0.5 * hcp_a
		SC_cell(6).Y = -0.5 * hcp_a
		SC_cell(6).Z = -0.5 * hcp_a
		SC_cell(7).X = -0.5 * hcp_a
		SC_cell(7).Y = -0.5 * hcp_a
		SC_cell(7).Z = -0.5 * hcp_a
		Dim i As Integer
		' Applied in the order X, then Y, then reverse Z; rotations about different axes do not
		' commute, so reordering these calls gives a different view.
		For i = 0 To 7
			SC_cell(i) = RotateX(SC_cell(i), 30)
			SC_cell(i) = RotateY(SC_cell(i), 30)
            SC_cell(i) = RotateZReverse(SC_cell(i), 20)
        Next
		' New array elements have IsLoaded False, so the Rotate calls above took their unloaded
		' branch and set MidZ to half of Z (the bond end stays at zero). This loop resets MidZ to
		' the final Z and flags each atom loaded, so later rotations keep MidZ equal to Z.
		For i = 0 To 7
			SC_cell(i).MidZ = SC_cell(i).Z
			SC_cell(i).IsLoaded = True
		Next
		
        ' Indices 0 to 5 form the lower hexagon and index 6 its centre, all at z = -1.633 × 0.5 ×
        ' 65 ≈ -53.07.
        hcp_cell(0).X = 0 * hcp_a
		hcp_cell(0).Y = 2 * r * hcp_a
		hcp_cell(0).Z = -hcp_mid_z * hcp_a
		
        hcp_cell(1).X = pot * hcp_a
		hcp_cell(1).Y = r * hcp_a
		hcp_cell(1).Z = -hcp_mid_z * hcp_a
		
        hcp_cell(2).X = pot * hcp_a
		hcp_cell(2).Y = -r * hcp_a
		hcp_cell(2).Z = -hcp_mid_z * hcp_a
		
        hcp_cell(3).X = 0 * hcp_a
		hcp_cell(3).Y = -r * 2 * hcp_a
		hcp_cell(3).Z = -hcp_mid_z * hcp_a
		
        hcp_cell(4).X = -pot * hcp_a
		hcp_cell(4).Y = -r * hcp_a
		hcp_cell(4).Z = -hcp_mid_z * hcp_a
		
        hcp_cell(5).X = -pot * hcp_a
		hcp_cell(5).Y = r * hcp_a
		hcp_cell(5).Z = -hcp_mid_z * hcp_a
		
        hcp_cell(6).X = 0 * hcp_a
		hcp_cell(6).Y = 0 * hcp_a
		hcp_cell(6).Z = -hcp_mid_z * hcp_a
		
        ' Indices 7 to 13 repeat the layout of 0 to 6 at z ≈ +53.07.
        hcp_cell(7).X = 0 * hcp_a
		hcp_cell(7).Y = 2 * r * hcp_a
		hcp_cell(7).Z = hcp_mid_z * hcp_a
		
		hcp_cell(8).X = pot * hcp_a
		hcp_cell(8).Y = r * hcp_a
		hcp_cell(8).Z = hcp_mid_z * hcp_a
		
		hcp_cell(9).X = pot * hcp_a
		hcp_cell(9).Y = -r * hcp_a
		hcp_cell(9).Z = hcp_mid_z * hcp_a
		
        hcp_cell(10).X = 0 * hcp_a
		hcp_cell(10).Y = -r * 2 * hcp_a
		hcp_cell(10).Z = hcp_mid_z * hcp_a
		
		hcp_cell(11).X = -pot * hcp_a
		hcp_cell(11).Y = -r * hcp_a
		hcp_cell(11).Z = hcp_mid_z * hcp_a
		
		hcp_cell(12).X = -pot * hcp_a
		hcp_cell(12).Y = r * hcp_a
		hcp_cell(12).Z = hcp_mid_z * hcp_a
		
		hcp_cell(13).X = 0 * hcp_a
		hcp_cell(13).Y = 0 * hcp_a
		hcp_cell(13).Z = hcp_mid_z * hcp_a
		
		' Indices 14 to 16 form the middle layer at z = 0: a triangle of side 65 (x runs from
		' -32.5 to 32.5), each site 0.577 × 65 ≈ 37.5 from the axis.
		hcp_cell(14).X = -r * hcp_a
		hcp_cell(14).Y = 0.288675134 * hcp_a '= 1/sqrt(12)
		hcp_cell(14).Z = 0
		
		hcp_cell(15).X = r * hcp_a
		hcp_cell(15).Y = 0.288675134 * hcp_a
		hcp_cell(15).Z = 0
		
        hcp_cell(16).X = 0 * hcp_a
		hcp_cell(16).Y = -0.577350269 * hcp_a
		hcp_cell(16).Z = 0
		' -------- fix centre of 6 membered rings --------------'
		hcp_cell(14) = RotateZ(hcp_cell(14), 30)
		hcp_cell(15) = RotateZ(hcp_cell(15), 30)
		hcp_cell(16) = RotateZ(hcp_cell(16), 30)
		' ------------------------------------------------------'
		For i = 0 To 16
			' RotateX by 90 sends the Z axis onto Y, e.g. (0, 0, 1) becomes (0, 1, 0), so the
			' layer stacking ends up vertical before the Y and X tilts.
			hcp_cell(i) = RotateX(hcp_cell(i), 90)
			hcp_cell(i) = RotateY(hcp_cell(i), 30)
            hcp_cell(i) = RotateX(hcp_cell(i), 20)
        Next
		For i = 0 To 16
			hcp_cell(i).MidZ = hcp_cell(i).Z
			hcp_cell(i).IsLoaded = True
		Next
		
		'------------------------
		'Fcc CREATE
		'------------------------
		
		FCC_cell(0).X = -(t45 * FCC_a)
		FCC_cell(0).Y = -(t45 * FCC_a)
		FCC_cell(0).Z = -(t45 * FCC_a)
		
		FCC_cell(1).X = -(t45 * FCC_a)
		FCC_cell(1).Y = t45 * FCC_a
		FCC_cell(1).Z = -(t45 * FCC_a)
		
		FCC_cell(2).X = t45 * FCC_a
		FCC_cell(2).Y = -(t45 * FCC_a)
		FCC_cell(2).Z = -(t45 * FCC_a)
		
		FCC_cell(3).X = t45 * FCC_a
		FCC_cell(3).Y = t45 * FCC_a
		FCC_cell(3).Z = -(t45 * FCC_a)
		
		FCC_cell(4).X = -(t45 * FCC_a)
		FCC_cell(4).Y = -(t45 * FCC_a)
		FCC_cell(4).Z = t45 * FCC_a
		
		FCC_cell(5).X = -(t45 * FCC_a)
		FCC_cell(5).Y = t45 * FCC_a
		FCC_cell(5).Z = t45 * FCC_a
		
		FCC_cell(6).X = t45 * FCC_a
		FCC_cell(6).Y = -(t45 * FCC_a)
		FCC_cell(6).Z = t45 * FCC_a
		
		FCC_cell(7).X = t45 * FCC_a
		FCC_cell(7).Y = t45 * FCC_a
		FCC_cell(7).Z = t45 * FCC_a
		
		' Corners are at ±t45 × 65 ≈ ±45.96. The face centres 8 to 13 each sit 45.96 along a
		' single axis, so each is √2 × 45.96 ≈ 65 from its four nearest corners.
		FCC_cell(8).X = 0
		FCC_cell(8).Y = t45 * FCC_a
		FCC_cell(8).Z = 0
		
		FCC_cell(9).X = t45 * FCC_a
		FCC_cell(9).Y = 0
		FCC_cell(9).Z = 0
		
		FCC_cell(10).X = 0
		FCC_cell(10).Y = 0
		FCC_cell(10).Z = t45 * FCC_a
		
		FCC_cell(11).X = 0
		FCC_cell(11).Y = -(t45 * FCC_a)
		FCC_cell(11).Z = 0
		
		FCC_cell(12).X = -(t45 * FCC_a)
		FCC_cell(12).Y = 0
		FCC_cell(12).Z = 0
		
		FCC_cell(13).X = 0
		FCC_cell(13).Y = 0
		FCC_cell(13).Z = -(t45 * FCC_a)
		
		' Same pattern as the other cells: a fixed tilt, then MidZ and IsLoaded are set in a
		' separate pass after rotating.
		For i = 0 To 13
			FCC_cell(i) = RotateX(FCC_cell(i), 20)
			FCC_cell(i) = RotateY(FCC_cell(i), 20)
			FCC_cell(i) = RotateZReverse(FCC_cell(i), 10)
		Next
		For i = 0 To 13
			FCC_cell(i).MidZ = FCC_cell(i).Z
			FCC_cell(i).IsLoaded = True
		Next
		

		' Corners at ±rt3_inv × 65 ≈ ±37.53 put every corner √3 × 37.53 = 65 from the centre atom,
		' cell(4), at the origin.
		cell(0).X = -(rt3_inv * a)
		cell(0).Y = rt3_inv * a
		cell(0).Z = -(rt3_inv * a)
		
		cell(1).X = rt3_inv * a
		cell(1).Y = rt3_inv * a
		cell(1).Z = -(rt3_inv * a)
		
		cell(2).X = -(rt3_inv * a)
		cell(2).Y = -(rt3_inv * a)
		cell(2).Z = -(rt3_inv * a)
		
		cell(3).X = rt3_inv * a
		cell(3).Y = -(rt3_inv * a)
		cell(3).Z = -(rt3_inv * a)
		
		cell(4).X = 0
		cell(4).Y = 0
		cell(4).Z = 0
		
		cell(5).X = -(rt3_inv * a)
		cell(5).Y = rt3_inv * a
		cell(5).Z = rt3_inv * a
		
		cell(6).X = rt3_inv * a
		cell(6).Y = rt3_inv * a
		cell(6).Z = rt3_inv * a
		
		cell(7).X = -(rt3_inv * a)
		cell(7).Y = -(rt3_inv * a)
		cell(7).Z = rt3_inv * a
		
		cell(8).X = rt3_inv * a
		cell(8).Y = -(rt3_inv * a)
		cell(8).Z = rt3_inv * a
		
		For i = 0 To 8
			cell(i) = RotateX(cell(i), 20)
			cell(i) = RotateY(cell(i), 30)
			cell(i) = RotateZReverse(cell(i), 10)
		Next
		For i = 0 To 8
			cell(i).MidZ = cell(i).Z
			cell(i).IsLoaded = True
		Next
		
		' The "BCC" case copies cell, which holds eight corners and a centre atom at index 4. The
		' "FCC" case copies FCC_cell, which holds eight corners plus six face centres. Any other
		' string leaves _atoms and _lastAtomIndex as they were.
		Select Case latticeType
			Case "BCC"
				_lastAtomIndex = 8
				' ReDim without Preserve discards the previous atoms before the copy.
				ReDim _atoms(_lastAtomIndex)
				' Gives 32.5, half the side length; FitSitesToView overwrites _atomRadius when it
				' runs.
				_atomRadius = 0.5 * a
				For i = 0 To _lastAtomIndex
					_atoms(i) = cell(i)
				Next 
			Case "FCC"
				_lastAtomIndex = 13
				ReDim _atoms(_lastAtomIndex)
				_atomRadius = 0.5 * FCC_a
				For i = 0 To _lastAtomIndex
					_atoms(i) = FCC_cell(i)
				Next 
			Case "HCP"
				_lastAtomIndex = 16
				ReDim _atoms(_lastAtomIndex)
                _atomRadius = 0.5 * hcp_a
				For i = 0 To _lastAtomIndex
					_atoms(i) = hcp_cell(i)
				Next 
			Case "SC"
				_lastAtomIndex = 7
				ReDim _atoms(_lastAtomIndex)
				_atomRadius = 0.5 * SC_a
				For i = 0 To _lastAtomIndex
					_atoms(i) = SC_cell(i)
				Next 
		End Select
        
	End Function
	
	''' <summary>
	''' Rotates about the X axis by angle degrees; 0.01745329... converts degrees to radians.
	''' Example at 90: (0, 0, 1) gives y = 1 and z = 0. A loaded atom gets MidZ = Z and its bond
	''' fields are left at zero. An unloaded atom has its bond end rotated the same way, and MidZ
	''' becomes the Z midpoint of atom and bond end. Element is copied across when set.
	''' </summary>
	Private Function RotateX(ByVal frag As Atom, ByVal angle As Double) As Atom
		Dim rad_ang As Double
		Dim x2 As Atom
		
		rad_ang = angle * 0.017453292519444445
		x2.X = frag.X
		x2.Y = (System.Math.Cos(rad_ang) * frag.Y) + (System.Math.Sin(rad_ang) * frag.Z)
		x2.Z = (System.Math.Cos(rad_ang) * frag.Z) - (System.Math.Sin(rad_ang) * frag.Y)
		If frag.IsLoaded = True Then
			x2.IsLoaded = True
			x2.MidZ = x2.Z
		Else
			x2.BondedX = frag.BondedX
			x2.BondedY = (System.Math.Cos(rad_ang) * frag.BondedY) + (System.Math.Sin(rad_ang) * frag.BondedZ)
			x2.BondedZ = (System.Math.Cos(rad_ang) * frag.BondedZ) - (System.Math.Sin(rad_ang) * frag.BondedY)
			x2.MidZ = (x2.Z + x2.BondedZ) / 2
		End If
		If frag.Element <> "" Then
			x2.Element = frag.Element
		End If
		
		RotateX = x2
		
	End Function
	
	Private Function RotateXReverse(ByVal frag As Atom, ByVal angle As Double) As Atom
		Dim rad_ang As Double
		Dim x2 As Atom
		' 360 - angle rotates the same way as -angle, so RotateXReverse(RotateX(p, 30), 30)
		' returns p; 30 becomes 330 here.
		angle = 360 - angle
		rad_ang = angle * 0.017453292519444445
		x2.X = frag.X
		x2.Y = (System.Math.Cos(rad_ang) * frag.Y) + (System.Math.Sin(rad_ang) * frag.Z)
		x2.Z = (System.Math.Cos(rad_ang) * frag.Z) - (System.Math.Sin(rad_ang) * frag.Y)
		If frag.IsLoaded = True Then
			x2.MidZ = x2.Z
			x2.IsLoaded = True
		Else
			x2.BondedX = frag.BondedX
			x2.BondedY = (System.Math.Cos(rad_ang) * frag.BondedY) + (System.Math.Sin(rad_ang) * frag.BondedZ)
			x2.BondedZ = (System.Math.Cos(rad_ang) * frag.BondedZ) - (System.Math.Sin(rad_ang) * frag.BondedY)
			x2.MidZ = (x2.Z + x2.BondedZ) / 2
		End If
		If frag.Element <> "" Then
			x2.Element = frag.Element
		End If
		
		RotateXReverse = x2
		
	End Function
	
	''' <summary>
	''' Rotates about the Y axis. Example at 90: (1, 0, 0) gives x = 0 and z = 1, so X moves onto Z.
	''' The loaded and unloaded branches follow RotateX.
	''' </summary>
	Private Function RotateY(ByVal frag As Atom, ByVal angle As Double) As Atom
		Dim rad_ang As Double
		Dim x3 As Atom
		rad_ang = angle * 0.017453292519444445
		x3.X = (System.Math.Cos(rad_ang) * frag.X) - (System.Math.Sin(rad_ang) * frag.Z)
		x3.Y = frag.Y
		x3.Z = (System.Math.Cos(rad_ang) * frag.Z) + (System.Math.Sin(rad_ang) * frag.X)
		If frag.IsLoaded = True Then
			x3.MidZ = x3.Z
			x3.IsLoaded = True
		Else
			x3.BondedX = (System.Math.Cos(rad_ang) * frag.BondedX) - (System.Math.Sin(rad_ang) * frag.BondedZ)
			x3.BondedY = frag.BondedY
			x3.BondedZ = (System.Math.Cos(rad_ang) * frag.BondedZ) + (System.Math.Sin(rad_ang) * frag.BondedX)
			x3.MidZ = (x3.Z + x3.BondedZ) / 2
		End If
		If frag.Element <> "" Then
			x3.Element = frag.Element
		End If
		
		RotateY = x3
		
	End Function
	
	Private Function RotateYReverse(ByVal frag As Atom, ByVal angle As Double) As Atom
		Dim rad_ang As Double
		Dim x3 As Atom
		' Turning angle into 360 - angle makes this the inverse of RotateY for the same angle.
		angle = 360 - angle
		rad_ang = angle * 0.017453292519444445
		x3.X = (System.Math.Cos(rad_ang) * frag.X) - (System.Math.Sin(rad_ang) * frag.Z)
		x3.Y = frag.Y
		x3.Z = (System.Math.Cos(rad_ang) * frag.Z) + (System.Math.Sin(rad_ang) * frag.X)
		If frag.IsLoaded = True Then
			x3.IsLoaded = True
			x3.MidZ = x3.Z
		Else
			x3.BondedX = (System.Math.Cos(rad_ang) * frag.BondedX) - (System.Math.Sin(rad_ang) * frag.BondedZ)
			x3.BondedY = frag.BondedY
			x3.BondedZ = (System.Math.Cos(rad_ang) * frag.BondedZ) + (System.Math.Sin(rad_ang) * frag.BondedX)
			x3.MidZ = (x3.Z + x3.BondedZ) / 2
		End If
		If frag.Element <> "" Then
			x3.Element = frag.Element
		End If
		
		RotateYReverse = x3
		
	End Function
	
	''' <summary>
	''' Rotates about the Z axis. Example at 90: (1, 0, 0) gives x = 0 and y = -1. Z and BondedZ
	''' pass through unchanged.
	''' </summary>
	Private Function RotateZ(ByVal frag As Atom, ByVal angle As Double) As Atom
		Dim rad_ang As Double
		Dim x4 As Atom
		rad_ang = angle * 0.017453292519444445
		x4.X = (System.Math.Cos(rad_ang) * frag.X) + (System.Math.Sin(rad_ang) * frag.Y)
		x4.Y = (System.Math.Cos(rad_ang) * frag.Y) - (System.Math.Sin(rad_ang) * frag.X)
		x4.Z = frag.Z
		If frag.IsLoaded = True Then
			x4.IsLoaded = True
			x4.MidZ = x4.Z
		Else
			x4.BondedX = (System.Math.Cos(rad_ang) * frag.BondedX) + (System.Math.Sin(rad_ang) * frag.BondedY)
			x4.BondedY = (System.Math.Cos(rad_ang) * frag.BondedY) - (System.Math.Sin(rad_ang) * frag.BondedX)
			x4.BondedZ = frag.BondedZ
			x4.MidZ = (x4.Z + x4.BondedZ) / 2
		End If
		If frag.Element <> "" Then
			x4.Element = frag.Element
		End If
		
		RotateZ = x4
		
	End Function
	
	Private Function RotateZReverse(ByVal frag As Atom, ByVal angle As Double) As Atom
		Dim rad_ang As Double
		Dim x4 As Atom
		' With angle 90 this uses 270, so (1, 0, 0) gives (0, 1, 0), undoing RotateZ(…, 90).
		angle = 360 - angle
		rad_ang = angle * 0.017453292519444445
		x4.X = (System.Math.Cos(rad_ang) * frag.X) + (System.Math.Sin(rad_ang) * frag.Y)
		x4.Y = (System.Math.Cos(rad_ang) * frag.Y) - (System.Math.Sin(rad_ang) * frag.X)
		x4.Z = frag.Z
		If frag.IsLoaded = True Then
			x4.IsLoaded = True
			x4.MidZ = x4.Z
		Else
			x4.BondedX = (System.Math.Cos(rad_ang) * frag.BondedX) + (System.Math.Sin(rad_ang) * frag.BondedY)
			x4.BondedY = (System.Math.Cos(rad_ang) * frag.BondedY) - (System.Math.Sin(rad_ang) * frag.BondedX)
			x4.BondedZ = frag.BondedZ
			x4.MidZ = (x4.Z + x4.BondedZ) / 2
		End If
		If frag.Element <> "" Then
			x4.Element = frag.Element
		End If
		
		RotateZReverse = x4
		
	End Function
	
	''' <summary>
	''' Declared with no return type, so it returns Nothing. It reads _atoms(0) before the loop, so
	''' _atoms must hold at least one element. It scales about the origin and does not recentre the
	''' atoms.
	''' </summary>
	Private Function FitSitesToView()
        Dim ScaleR As Double 'Rotation scaling factor
        Dim atom_count As Integer

        Dim min_x As Double = _atoms(0).X    'Dimensions for scaling
        Dim min_y As Double = _atoms(0).Y
        Dim min_z As Double = _atoms(0).Z
        Dim max_x As Double
        Dim max_y As Double
        Dim max_z As Double

        max_x = _atoms(0).X
        max_y = _atoms(0).Y
        max_z = _atoms(0).Z

        For atom_count = 0 To Me._lastAtomIndex
          If Me._atoms(atom_count).X < min_x Then
            min_x = Me._atoms(atom_count).X
          End If
          If Me._atoms(atom_count).Y < min_y Then
            min_y = Me._atoms(atom_count).Y
          End If
          If Me._atoms(atom_count).Z < min_z Then
            min_z = Me._atoms(atom_count).Z
          End If
          If Me._atoms(atom_count).X > max_x Then
            max_x = Me._atoms(atom_count).X
          End If
          If Me._atoms(atom_count).Y > max_y Then
            max_y = Me._atoms(atom_count).Y
          End If
          If Me._atoms(atom_count).Z > max_z Then
            max_z = Me._atoms(atom_count).Z
          End If
        Next

        Dim size_x As Double = max_x - min_x
        Dim size_y As Double = max_y - min_y
        Dim size_z As Double = max_z - min_z
        ' The largest extent sets the scale, and on a tie the earlier branch wins. Example:
        ' extents 80, 50 and 40 give ScaleR = 2 and _atomRadius = 0.4. A zero extent, as with a
        ' single atom, gives Double infinity rather than an exception.
        If size_x >= size_y And size_x >= size_z Then
          ScaleR = 160 / size_x
        ElseIf size_y >= size_x And size_y >= size_z Then
          ScaleR = 160 / size_y
        ElseIf size_z >= size_x And size_z >= size_y Then
          ScaleR = 160 / size_z
        End If
        Me._atomRadius = 0.2 * ScaleR

        If RegistrationModule.GetLocaleSeparator() = "," Then
          Me._atomRadius = Me._atomRadius * 1000
        End If


        ' Positions, bond ends and MidZ are all multiplied by the same factor, so MidZ stays
        ' consistent with Z and the bond midpoints.
        For atom_count = 0 To Me._lastAtomIndex
          Me._atoms(atom_count).X = Me._atoms(atom_count).X * ScaleR
          Me._atoms(atom_count).Y = Me._atoms(atom_count).Y * ScaleR
          Me._atoms(atom_count).Z = Me._atoms(atom_count).Z * ScaleR

          Me._atoms(atom_count).BondedX = Me._atoms(atom_count).BondedX * ScaleR
          Me._atoms(atom_count).BondedY = Me._atoms(atom_count).BondedY * ScaleR
          Me._atoms(atom_count).BondedZ = Me._atoms(atom_count).BondedZ * ScaleR
          Me._atoms(atom_count).MidZ = Me._atoms(atom_count).MidZ * ScaleR
        Next atom_count

	End Function
End Class
