' Finds active stretches in an integer signal envelope and returns them as one flat array of start
' and end index pairs. process stores the envelope and two reference levels in fields, then
' repeatedly calls scanSegment, which advances the shared pos over runs of samples at or above
' thresholdLevel. Each run is classed as active, silence or undef. When an active stretch closes,
' addActiveZone merges, extends, splits or drops it against the pairs already stored in
' activeZones. process must run first, because the other private methods read the fields it sets.
Imports System.Collections.Generic

''' <summary>
''' Detecting activiy threshold and apply it to pitch envelope
''' </summary>
Public Class ActivityDetector
    Private thresholdLevel As Single
    Private minActivityLen As Integer
    Private maxActivityLen As Integer
    Private minSilenceLen As Integer
    Private minDuration As Integer
    Private maxDuration As Integer
    Private minInterval As Integer
    Private invalidThreshold As Integer
    Private signalEnvelope() As Integer
    Private pos As Integer
    Private activeZones As List(Of Integer)
    Private activeZonesMean As List(Of Integer)
    Private meanThresholdLevel As Single
    Private percentileThresholdLevel As Single

    Private Enum SegmentType
        active
        silence
        undef
        finished
    End Enum

    Public Sub New(ByVal minDuration As Integer, ByVal maxDuration As Integer, ByVal minInterval As Integer, ByVal invalidThreshold As Integer)
        Me.minDuration = minDuration
        Me.maxDuration = maxDuration
        Me.minInterval = minInterval
        Me.invalidThreshold = invalidThreshold
        thresholdLevel = 2.0F
        minActivityLen = 1
        minSilenceLen = 1

    End Sub

    ''' <summary>
    ''' Runs of undef segments are remembered from their first start, so a following active run is
    ''' taken to begin there. A silence run closes any open zone and forgets that start. For
    ''' example, with the threshold of 2, the envelope 0,3,3,0 scans as silence [0], active [1,2]
    ''' and silence [3], and closes the zone with addActiveZone(1, 3).
    ''' </summary>
    Public Overridable Function process(ByVal signalEnvelope() As Integer) As Integer()
        Me.signalEnvelope = signalEnvelope
        meanThresholdLevel = GetOverallMeanValue()
        ' Zero samples are dropped before the 15th percentile is taken, so zero stretches do not
        ' pull the level down. The filtered copy is what gets sorted, not the caller's envelope.
        percentileThresholdLevel = Percentile(ArrayRemoveZeros(signalEnvelope), 0.15)
        activeZonesMean = New List(Of Integer)
        pos = 0
        activeZones = New List(Of Integer)
        Dim activeBegin As Integer = -1
        Dim undefBegin As Integer = -1
        ' addActiveZone may move pos forward, so samples it skips are never scanned.
        Do While (pos < signalEnvelope.Length)
            Dim begPos As Integer = pos
            Dim segType As SegmentType = scanSegment()
            Select Case segType
                Case SegmentType.silence
                    If (activeBegin <> -1) Then

                        addActiveZone(activeBegin, begPos)
                        activeBegin = -1
                    End If
                    undefBegin = -1
                Case SegmentType.active
                    If (activeBegin = -1) Then
                        If (undefBegin <> -1) Then
                            activeBegin = undefBegin
                        Else
                            activeBegin = begPos
                        End If
                    End If
                Case SegmentType.undef
                    If (undefBegin = -1) Then
                        undefBegin = begPos
                    End If
            End Select
        Loop
        ' A zone still open when the envelope ends is closed at its length.
        If (activeBegin <> -1) Then
            addActiveZone(activeBegin, pos)
        End If
        Return activeZones.ToArray()
    End Function

    ''' <summary>
    ''' maxVal starts at 0, so an envelope with no positive sample gives 0.
    ''' </summary>
    Private Function GetMaxValue() As Integer
        Dim maxVal As Integer
        For i As Integer = 0 To signalEnvelope.Length - 1 Step 1
            If (signalEnvelope(i) > maxVal) Then
                maxVal = signalEnvelope(i)
            End If
        Next
        Return maxVal
    End Function

    ''' <summary>
    ''' Averages only positive samples, and the Double quotient is rounded back to Integer. With
    ''' no positive sample, as in silence, the mean is 0.
    ''' </summary>
    Private Function GetOverallMeanValue() As Integer
        Dim sumFragments As Integer = 0
        Dim countValidFragments As Integer = 0

        For i As Integer = 0 To signalEnvelope.Length - 1 Step 1
            If (signalEnvelope(i) > 0) Then
                sumFragments += signalEnvelope(i)
                countValidFragments += 1
            End If

        Next

        If (countValidFragments = 0) Then
            Return 0
        End If
        Return sumFragments / countValidFragments

    End Function


    ''' <summary>
    ''' Both indices are inclusive, and indices past the end are skipped. The Double quotient is
    ''' rounded to the nearest even Integer, so the samples 2 and 3 give 2.5, which becomes 2.
    ''' </summary>
    Private Function GetMean(sPos As Integer, ePos As Integer) As Integer
        Dim sumFragments As Integer = 0
        Dim countFragments As Integer = 0

        For i As Integer = sPos To ePos Step 1
            If (i < signalEnvelope.Length) Then
                sumFragments += signalEnvelope(i)
                countFragments += 1
            End If
        Next

        Return sumFragments / countFragments

    End Function

    ''' <summary>
    ''' The result is True when the sample rises from prev by more than threshold and also differs
    ''' from next.
    ''' </summary>
    Private Function IsPeak(ByVal prev As Integer, ByVal aPoint As Integer, ByVal [next] As Integer, ByVal threshold As Single) As Boolean
        If (((aPoint - prev > threshold) AndAlso (aPoint - [next] <> 0))) Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Function scanSegment() As SegmentType
        Dim pos0 As Integer = pos
        If (pos >= signalEnvelope.Length) Then
            Return SegmentType.finished
        End If
        ' Interlocked.Increment returns the increased pos, and pos - 1 is then the old position.
        ' The sample at the old pos is therefore read and pos moves by one, so each segment covers
        ' at least one sample.
        Dim isActive As Boolean = (signalEnvelope(Math.Min(System.Threading.Interlocked.Increment(pos), pos - 1)) >= thresholdLevel)
        Do While ((pos < signalEnvelope.Length) AndAlso ((signalEnvelope(pos) >= thresholdLevel) = isActive))
            pos += 1
        Loop
        Dim seglen As Integer = If(isActive, minActivityLen, minSilenceLen)
        ' Both minimum lengths are 1 from the constructor, so undef appears only if they are
        ' changed.
        If ((pos - pos0 < seglen)) Then
            Return SegmentType.undef
        End If
        If Not isActive Then
            Return SegmentType.silence
        Else
            Return SegmentType.active
        End If
    End Function

    Private Sub addActiveZone(ByVal startPos As Integer, ByVal endPos As Integer)
        If (endPos - startPos < 2) Then
            Return
        End If

        ' The start moves back one sample but never below 1. A start of 0 becomes 1, and a start
        ' of 1 stays 1.
        If (startPos > 1) Then
            startPos -= 1
        End If

        If (startPos = 0) Then
            startPos = 1
        End If

        ' The index of the last stored value, which is the end of the last zone. When it is
        ' greater than 0, at least one pair exists, and its start sits at lastZoneEnd - 1.
        Dim lastZoneEnd As Integer = activeZones.Count - 1

        ' A zone that starts within minInterval of the previous end is joined to it, as long as
        ' the joined span stays under maxDuration.
        If (lastZoneEnd > 0 AndAlso startPos - activeZones(lastZoneEnd) < minInterval AndAlso endPos - activeZones(lastZoneEnd - 1) < maxDuration) Then
            activeZones(lastZoneEnd) = endPos
            Return
        End If

        ' A zone that starts within invalidThreshold of the previous start is dropped. The
        ' previous end is instead set to startPos - minInterval.
        If (lastZoneEnd > 0 AndAlso startPos - activeZones(lastZoneEnd - 1) < invalidThreshold) Then
            activeZones(lastZoneEnd) = startPos - minInterval
            Return
        End If

        ' A short zone is stretched to minDuration if that fits inside the envelope. pos is moved
        ' as well, so scanning resumes after the stretched zone.
        If (endPos - startPos < minDuration AndAlso startPos + minDuration < signalEnvelope.Length - 1) Then
            endPos = startPos + minDuration
            pos = endPos
        End If

        ' The first rise across the percentile level splits a long zone into [startPos, i] and [i
        ' + 3, endPos]. If there is no such rise, the zone is kept whole.
        If (endPos - startPos > maxDuration) Then
            For i As Integer = startPos To Math.Min(endPos, signalEnvelope.Length - 2) Step 1
                If (signalEnvelope(i) < percentileThresholdLevel AndAlso signalEnvelope(i + 1) > percentileThresholdLevel) Then
                    activeZones.Add(startPos)
                    activeZones.Add(i)
                    activeZones.Add(i + 3)
                    activeZones.Add(endPos)
                    Return
                End If
            Next
        End If

        ' A zone that overlaps the previous one starts three samples after its end.
        If (lastZoneEnd > 0 AndAlso startPos < activeZones(lastZoneEnd)) Then
            startPos = activeZones(lastZoneEnd) + 3
        End If

        If (endPos - startPos = 0) Then
            Return
        End If
        activeZones.Add(startPos)
        activeZones.Add(endPos)
        activeZonesMean.Add(GetMean(startPos, endPos))

    End Sub

    ''' <summary>
    ''' Sorts the caller's array in place and interpolates between 1-based ranks. With 5 points at
    ''' 0.15, index = 4*0.15+1 = 1.6, giving s(0) + 0.6*(s(1)-s(0)). An empty array gives 0.
    ''' </summary>
    Public Function Percentile(ByVal sequence As Integer(), ByVal pcntile As Double) As Single
        'it is implied here that all data points provided are real numbers and no duplicates.
        Array.Sort(sequence)
        Dim totalPoints As Integer = sequence.Length
        ' This gives a 1-based rank. It equals 1 when pcntile is 0 or when there is a single
        ' point.
        Dim index As Double = (totalPoints - 1) * pcntile + 1

        If (totalPoints = 0) Then
            Return 0
        End If
        If (index = 1.0) Then
            Return sequence(0)
        ElseIf (index = totalPoints) Then
            Return sequence(totalPoints - 1)
        Else
            Dim iPart As Integer = CInt(Int(index))
            Dim fPart As Double = index - iPart
            Dim res As Double = sequence(iPart - 1) + fPart * (sequence(iPart) - sequence(iPart - 1))
            ' The interpolated value is written to the console before it is returned.
            Console.WriteLine(res)
            Return CSng(sequence(iPart - 1) + fPart * (sequence(iPart) - sequence(iPart - 1)))
        End If
    End Function

    Public Function ArrayRemoveZeros(ByVal source As Integer()) As Integer()
        Return (From i in source Where i <> 0).ToArray()
    End Function

End Class
