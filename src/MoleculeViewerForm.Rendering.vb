' Draws the molecule view into off-screen bitmaps and hands back the finished image, then frees
' the drawing objects that the drawing depends on. RenderMolecule paints the background, then
' every atom in ascending MidZ order so later atoms overlap earlier ones, then selection
' highlights with a measured angle, then a button strip with its selection frame. It reads
' brushes, pens, fonts and button images held in form fields. ReleaseResources disposes those same
' objects, so no render may follow it.
Imports System.Drawing.Imaging

Partial Public Class MoleculeViewerForm
	Inherits Form

	''' <summary>
	''' Rebuilds the whole picture on each call and returns _displayBitmap; nothing from a previous
	''' frame survives except what _backgroundBitmap supplies.
	''' </summary>
	Public Function RenderMolecule() As Image
		' Origin is the picture centre minus one radius, so an atom at X=0 is centred
		' horizontally; e.g. width 300, radius 5 gives 145, and the 10-pixel ball spans 145 to
		' 155.
		_lastMouseX = CInt(MainPicture.Width / 2 - _atomRadius)
		' The same centring, raised 14 pixels, e.g. height 260 and radius 5 give 111.
		_lastMouseY = CInt(MainPicture.Height / 2 - _atomRadius - 14)
		' Both Graphics objects are created here and disposed before returning, so they are only
		' valid during this call.
		_overlayGraphics = Graphics.FromImage(_baseBitmap)
		_displayGraphics = Graphics.FromImage(_displayBitmap)
		_overlayGraphics.DrawImage(_backgroundBitmap, 0, 0)
		Dim angle As Double
		Dim outer, inner As Integer
		Dim temp As AtomSortEntry
		Dim i As Integer
		' VB bounds are inclusive, so this holds _lastAtomIndex + 1 entries, one per atom, pairing
		' its MidZ with its original index.
		Dim entries(_lastAtomIndex) As AtomSortEntry
		Dim roundedAngle As Double
		For i = 0 To _lastAtomIndex
			entries(i).Magnitude = _atoms(i).MidZ
			entries(i).Count = i
		Next
		' Bubble sort into ascending MidZ. The strict > comparison leaves equal depths in their
		' original index order, e.g. MidZ values 3, 1, 3 end as 1 (index 1), 3 (index 0), 3 (index
		' 2).
		For outer = 0 To UBound(entries, 1)
			For inner = 0 To UBound(entries, 1) - 1
				If entries(inner).Magnitude > entries(inner + 1).Magnitude Then
					temp = entries(inner + 1)
					entries(inner + 1) = entries(inner)
					entries(inner) = temp
				End If
			Next
		Next
		' Drawing in sorted order means an atom with larger MidZ is painted later and covers any
		' smaller-MidZ atom it overlaps.
		For i = 0 To _lastAtomIndex
			If DisplayMode = "STICK" Then
				If _atoms(entries(i).Count).IsLoaded Then
					' Trimming and upper-casing let " cl" match "CL". Any symbol outside the
					' listed ones falls through to _otherAtomBrush.
					If UCase(Trim(_atoms(entries(i).Count).Element)) = "C" Then
						_overlayGraphics.FillEllipse(_carbonBrush, CInt(_atoms(entries(i).Count).X + _lastMouseX), CInt(_atoms(entries(i).Count).Y + _lastMouseY), CInt(2 * _atomRadius), CInt(2 * _atomRadius))
					ElseIf UCase(Trim(_atoms(entries(i).Count).Element)) = "O" Then
						_overlayGraphics.FillEllipse(_darkRedBrush, CInt(_atoms(entries(i).Count).X + _lastMouseX), CInt(_atoms(entries(i).Count).Y + _lastMouseY), CInt(2 * _atomRadius), CInt(2 * _atomRadius))
					ElseIf UCase(Trim(_atoms(entries(i).Count).Element)) = "N" Then
						_overlayGraphics.FillEllipse(_lavenderBrush, CInt(_atoms(entries(i).Count).X + _lastMouseX), CInt(_atoms(entries(i).Count).Y + _lastMouseY), CInt(2 * _atomRadius), CInt(2 * _atomRadius))
					ElseIf UCase(Trim(_atoms(entries(i).Count).Element)) = "H" Then
						_overlayGraphics.FillEllipse(_hydrogenBrush, CInt(_atoms(entries(i).Count).X + _lastMouseX), CInt(_atoms(entries(i).Count).Y + _lastMouseY), CInt(2 * _atomRadius), CInt(2 * _atomRadius))
					ElseIf UCase(Trim(_atoms(entries(i).Count).Element)) = "S" Then
						_overlayGraphics.FillEllipse(_goldBrush, CInt(_atoms(entries(i).Count).X + _lastMouseX), CInt(_atoms(entries(i).Count).Y + _lastMouseY), CInt(2 * _atomRadius), CInt(2 * _atomRadius))
					ElseIf UCase(Trim(_atoms(entries(i).Count).Element)) = "P" Then
						_overlayGraphics.FillEllipse(_orangeBrush, CInt(_atoms(entries(i).Count).X + _lastMouseX), CInt(_atoms(entries(i).Count).Y + _lastMouseY), CInt(2 * _atomRadius), CInt(2 * _atomRadius))
					ElseIf UCase(Trim(_atoms(entries(i).Count).Element)) = "CL" Then
						_overlayGraphics.FillEllipse(_chlorineBrush, CInt(_atoms(entries(i).Count).X + _lastMouseX), CInt(_atoms(entries(i).Count).Y + _lastMouseY), CInt(2 * _atomRadius), CInt(2 * _atomRadius))
					ElseIf UCase(Trim(_atoms(entries(i).Count).Element)) = "BR" Then
						_overlayGraphics.FillEllipse(_bromineBrush, CInt(_atoms(entries(i).Count).X + _lastMouseX), CInt(_atoms(entries(i).Count).Y + _lastMouseY), CInt(2 * _atomRadius), CInt(2 * _atomRadius))
					Else
						_overlayGraphics.FillEllipse(_otherAtomBrush, CInt(_atoms(entries(i).Count).X + _lastMouseX), CInt(_atoms(entries(i).Count).Y + _lastMouseY), CInt(2 * _atomRadius), CInt(2 * _atomRadius))
					End If
					If _showLabels Then
						' Labels are drawn only while _showLabels is set, offset half a radius into the
						' ball.
						_overlayGraphics.DrawString(_atoms(entries(i).Count).Element, _boldLabelFont, _blackBrush, CSng(_atoms(entries(i).Count).X + _lastMouseX + _atomRadius / 2), CSng(_atoms(entries(i).Count).Y + _lastMouseY + _atomRadius / 2))
					End If
				Else
					' Entries not marked loaded are drawn as bonds. Adding _atomRadius turns each
					' ellipse's top-left corner into its centre, so the line joins ball centres.
					_overlayGraphics.DrawLine(_blackPen, CInt(_atoms(entries(i).Count).X + _lastMouseX + _atomRadius), CInt(_atoms(entries(i).Count).Y + _lastMouseY + _atomRadius), CInt(_atoms(entries(i).Count).BondedX + _lastMouseX + _atomRadius), CInt(_atoms(entries(i).Count).BondedY + _lastMouseY + _atomRadius))
				End If
			Else
				' Outside STICK mode IsLoaded is not checked, so every entry, bond or atom,
				' becomes an outlined ball in one colour.
				_overlayGraphics.FillEllipse(_defaultAtomBrush, CInt(_atoms(entries(i).Count).X + _lastMouseX), CInt(_atoms(entries(i).Count).Y + _lastMouseY), CInt(2 * _atomRadius), CInt(2 * _atomRadius))
				_overlayGraphics.DrawEllipse(_blackPen, CInt(_atoms(entries(i).Count).X + _lastMouseX), CInt(_atoms(entries(i).Count).Y + _lastMouseY), CInt(2 * _atomRadius), CInt(2 * _atomRadius))
			End If
		Next
		' Highlights are drawn in a second pass so they sit on top of every atom, whatever its
		' depth. They appear only in selection mode.
		If DisplayMode = "STICK" Then
			For i = 0 To _lastAtomIndex
				If _atoms(entries(i).Count).IsLoaded And _isSelecting Then
					If _atoms(entries(i).Count).SerialNumber = 1 Then
						_overlayGraphics.FillEllipse(_highlightBrush, CInt(_atoms(entries(i).Count).X + _lastMouseX), CInt(_atoms(entries(i).Count).Y + _lastMouseY), CInt(2 * _atomRadius), CInt(2 * _atomRadius))
					End If
					If _atoms(entries(i).Count).SerialNumber = 2 Then
						_overlayGraphics.FillEllipse(_highlightBrush, CInt(_atoms(entries(i).Count).X + _lastMouseX), CInt(_atoms(entries(i).Count).Y + _lastMouseY), CInt(2 * _atomRadius), CInt(2 * _atomRadius))
						' The second selected atom is linked back to the stored first point.
						_overlayGraphics.DrawLine(_selectionPen, CInt(_atoms(entries(i).Count).X + _lastMouseX + _atomRadius), CInt(_atoms(entries(i).Count).Y + _lastMouseY + _atomRadius), CInt(_firstPoint.CoordX + _lastMouseX + _atomRadius), CInt(_firstPoint.CoordY + _lastMouseY + _atomRadius))
					End If
					If _atoms(entries(i).Count).SerialNumber = 3 Then
						_overlayGraphics.FillEllipse(_highlightBrush, CInt(_atoms(entries(i).Count).X + _lastMouseX), CInt(_atoms(entries(i).Count).Y + _lastMouseY), CInt(2 * _atomRadius), CInt(2 * _atomRadius))
						_overlayGraphics.DrawLine(_selectionPen, CInt(_atoms(entries(i).Count).X + _lastMouseX + _atomRadius), CInt(_atoms(entries(i).Count).Y + _lastMouseY + _atomRadius), CInt(_secondPoint.CoordX + _lastMouseX + _atomRadius), CInt(_secondPoint.CoordY + _lastMouseY + _atomRadius))
						' The vertex is _secondPoint; the angle is between the vectors from it to
						' _firstPoint and to this third atom, using full 3-D coordinates.
						angle = RegistrationModule.AngleBetweenVectors(_firstPoint.CoordX - _secondPoint.CoordX, _firstPoint.CoordY - _secondPoint.CoordY, _firstPoint.CoordZ - _secondPoint.CoordZ, _atoms(entries(i).Count).X - _secondPoint.CoordX, _atoms(entries(i).Count).Y - _secondPoint.CoordY, _atoms(entries(i).Count).Z - _secondPoint.CoordZ)
						' Keeps three decimals for display, e.g. 109.4712206 shows as 109.471.
						roundedAngle = Math.Round(angle, 3)
						_overlayGraphics.DrawString(roundedAngle.ToString(), _titleFont, _blackBrush, 5.0F, 218.0F)
					End If
				End If
			Next
		End If
		If _moveAllAtoms Then
			_drawBounds.X = 102
			_drawBounds.Y = 245
			' Both button images are placed using the normal image's size, so the translate image
			' is cut or stretched to that area.
			_drawBounds.Width = _crystalButtonsNormal.Width
			_drawBounds.Height = _crystalButtonsNormal.Height
			_overlayGraphics.DrawImage(_crystalButtonsTranslate, _drawBounds, 0, 0, _drawBounds.Width, _drawBounds.Height, GraphicsUnit.Pixel, _imageAttributes)
		Else
			_drawBounds.X = 102
			_drawBounds.Y = 245
			_drawBounds.Width = _crystalButtonsNormal.Width
			_drawBounds.Height = _crystalButtonsNormal.Height
			_overlayGraphics.DrawImage(_crystalButtonsNormal, _drawBounds, 0, 0, _drawBounds.Width, _drawBounds.Height, GraphicsUnit.Pixel, _imageAttributes)
		End If
		_drawBounds.X = 1
		_drawBounds.Y = 245
		_drawBounds.Width = 99
		_drawBounds.Height = 21
		_overlayGraphics.DrawRectangle(_blackPen, _drawBounds)
		' Index 0 means no frame. Cases 1 to 6 place a 21-pixel square at X = 102 + 23 × (index −
		' 1), e.g. 3 gives 148. Any other value draws nothing.
		If _currentIndex <> 0 Then
			_drawBounds.Y = 245
			_drawBounds.Width = 21
			_drawBounds.Height = 21
			Select Case _currentIndex
				Case 1
					_drawBounds.X = 102
					_overlayGraphics.DrawRectangle(_selectionPen, _drawBounds)
				Case 2
					_drawBounds.X = 125
					_overlayGraphics.DrawRectangle(_selectionPen, _drawBounds)
				Case 3
					_drawBounds.X = 148
					_overlayGraphics.DrawRectangle(_selectionPen, _drawBounds)
				Case 4
					_drawBounds.X = 171
					_overlayGraphics.DrawRectangle(_selectionPen, _drawBounds)
				Case 5
					_drawBounds.X = 194
					_overlayGraphics.DrawRectangle(_selectionPen, _drawBounds)
				Case 6
					_drawBounds.X = 217
					_overlayGraphics.DrawRectangle(_selectionPen, _drawBounds)
			End Select
		End If
		' The finished composite is copied in one step, so the display bitmap never holds a
		' half-drawn frame.
		_displayGraphics.DrawImage(_baseBitmap, 0, 0)
		' The fields still refer to these disposed objects until the next call replaces them.
		_overlayGraphics.Dispose()
		_displayGraphics.Dispose()
		' The same bitmap object is returned on every call, so a caller holding it sees its
		' contents overwritten by the next render.
		Return _displayBitmap
	End Function

	''' <summary>
	''' Disposes the attributes, button images, fonts, pens and brushes that RenderMolecule draws
	''' with, so RenderMolecule must not run after this. It always returns Nothing.
	''' </summary>
	Public Function ReleaseResources() As Object
		_imageAttributes.Dispose()
		_imageAttributes = Nothing
		_drawBounds = Nothing
		_crystalButtonsNormal.Dispose()
		_crystalButtonsTranslate.Dispose()
		_displayGraphics = Nothing
		_overlayGraphics = Nothing
		_titleFont.Dispose()
		_boldLabelFont.Dispose()
		_blackPen.Dispose()
		_blackBrush.Dispose()
		_defaultAtomBrush.Dispose()
		_selectionPen.Dispose()
		_carbonBrush.Dispose()
		_darkRedBrush.Dispose()
		_lavenderBrush.Dispose()
		_hydrogenBrush.Dispose()
		_goldBrush.Dispose()
		_orangeBrush.Dispose()
		_chlorineBrush.Dispose()
		_bromineBrush.Dispose()
		_otherAtomBrush.Dispose()
		_highlightBrush.Dispose()
		' Forces a full garbage collection right after the disposals.
		GC.Collect()
		Return Nothing
	End Function
End Class
