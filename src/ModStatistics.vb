Module ModStatistics

	Public Structure Stats
		'Simple regression
		Dim Number As Integer	'Number of points in data set
		Dim Slope As Double		'Slope of relationshiop
		Dim SlopeBias As Double 'intercept
		Dim Bias As Double		'Xmean-Ymean
		Dim Ebias As Double
		Dim Eslopebias As Double	'RMS error in slope and bias
		Dim Erms As Double			'RMS error
		Dim Correlation As Double	'correlation coefficient of the relationship (should be unity)

		'Working variables
		Dim Xmin As Double		 'X axis Statistics
		Dim Xmax As Double
		Dim Ymin As Double		 'Y axis statistics
		Dim Ymax As Double
		Dim Xmean As Double		 'Average value of X
		Dim Ymean As Double		 'Avetage value of Y
		Dim Xdev As Double		 'X deviation
		Dim Ydev As Double		 'Y deviation
	End Structure

	Public Sub Analyze(ByVal x() As Double, ByVal y() As Double, ByRef s As Stats)
		Dim i As Integer
		Dim X1, X2, Y1, Y2, X1Y1, Ytmp, Xtmp, deltainstfullscale, deltapressure, deltatemp, AvgDelta, B, A, C, Denom As Double
		s.Number = 0
		X1 = 0
		X2 = 0
		Y1 = 0
		Y2 = 0
		X1Y1 = 0
		deltainstfullscale = 0
		deltapressure = 0
		deltatemp = 0
		s.Xmean = 0
		s.Ymean = 0
		AvgDelta = 0
		A = 0
		B = 0
		C = 0
		s.Xdev = 0
		s.Ydev = 0
		s.Slope = 0
		s.SlopeBias = 0
		s.Bias = 0
		s.Ebias = 0
		s.Eslopebias = 0
		s.Erms = 0
		s.Correlation = 0
		s.Xmin = Double.MaxValue
		s.Ymin = Double.MaxValue
		s.Xmax = Double.MinValue
		s.Ymax = Double.MinValue

		' UBound gives the last index, and the loop starts at 1, so element 0 is never read. Both
		' arrays must be filled from index 1, and x needs at least as many elements as y.
		s.Number = UBound(y) 'Calculate the number of points in the Y-Axis

		' With only element 0 present there are no points, so the range is reported as 0 rather
		' than the start values.
		If s.Number = 0 Then
			s.Xmin = 0
			s.Ymin = 0
			s.Xmax = 0
			s.Ymax = 0
		End If

		For i = 1 To s.Number
			Xtmp = x(i)
			Ytmp = y(i)
			If Xtmp < s.Xmin Then s.Xmin = Xtmp 'Input X axis statistics
			If Xtmp > s.Xmax Then s.Xmax = Xtmp
			If Ytmp < s.Ymin Then s.Ymin = Ytmp 'Input Y axis statistics
			If Ytmp > s.Ymax Then s.Ymax = Ytmp
			X1 += Xtmp
			X2 += Xtmp * Xtmp
			Y1 += Ytmp
			Y2 += Ytmp * Ytmp
			X1Y1 += Xtmp * Ytmp
			deltapressure += (Xtmp - Ytmp) * (Xtmp - Ytmp)
			deltatemp += Math.Abs(Xtmp - Ytmp)
			deltainstfullscale += (Xtmp - Ytmp)
		Next
		' With fewer than 3 points only the range is filled in. The N-2 divisor of the slope error
		' needs at least 3.
		If s.Number < 3 Then Exit Sub

		s.Xmean = X1 / s.Number
		s.Ymean = Y1 / s.Number

		AvgDelta = deltatemp / s.Number

		'max error RMS error fit
		s.Ebias = deltapressure - deltainstfullscale * deltainstfullscale / s.Number
		s.Ebias = s.Ebias / (s.Number - 1)
		If s.Ebias > 0 Then
			s.Ebias = Math.Sqrt(s.Ebias)
		Else
			s.Ebias = 0
		End If

		' Corrected sums of squares and cross products, with the mean already taken out.
		A = X2 - X1 * X1 / s.Number
		B = Y2 - Y1 * Y1 / s.Number
		C = X1Y1 - X1 * Y1 / s.Number

		s.Xdev = A / (s.Number - 1)
		If s.Xdev > 0 Then
			s.Xdev = Math.Sqrt(s.Xdev)
		Else
			s.Xdev = 0
		End If
		s.Ydev = B / (s.Number - 1)
		If s.Ydev > 0 Then
			s.Ydev = Math.Sqrt(s.Ydev)
		Else
			s.Ydev = 0
		End If

		Denom = A * B
		' A zero spread in either axis gives a correlation of 0 rather than a division by zero.
		If Denom > 0 Then
			Denom = Math.Sqrt(Denom)
			If Denom <> 0 Then
				s.Correlation = C / Denom
			Else
				s.Correlation = 0
			End If
		Else
			s.Correlation = 0
			Denom = 0
		End If

		If A <> 0 Then
			s.Eslopebias = (A - C * C / B) / (s.Number - 2)
			If s.Eslopebias > 0 Then
				s.Eslopebias = Math.Sqrt(s.Eslopebias)
			Else
				s.Eslopebias = 0
			End If
		Else
			s.Eslopebias = 0
		End If

		If C <> 0 Then
			' The line fits X against Y, so X is about Slope*Y + SlopeBias.
			s.Slope = C / B
		Else
			s.Slope = 0
		End If

		s.SlopeBias = s.Xmean - s.Slope * s.Ymean

		s.Bias = s.Xmean - s.Ymean

		' Unlike Ebias, the mean difference is not removed here.
		s.Erms = deltapressure / (s.Number - 1)
		If s.Erms > 0 Then
			s.Erms = Math.Sqrt(s.Erms)
		Else
			s.Erms = 0
		End If
	End Sub

End Module
