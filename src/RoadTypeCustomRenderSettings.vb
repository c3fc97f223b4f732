' Gives each shapefile record its own fill color, chosen from a text field in the layer's DBF
' table, and hands those colors to the renderer through ICustomRenderSettings. The constructor
' builds the whole color list once, and GetRecordFillColor then looks colors up by record number.
' Every other member returns the default settings or a fixed value, so only the fill color varies
' per record. If the named field is not in the table, no list is built and every record uses the
' default fill.
Imports EGIS.ShapeFileLib

Friend Class RoadTypeCustomRenderSettings
    Implements ICustomRenderSettings

    ''' <summary>
    ''' One color per DBF record, in record order. It stays Nothing when the type field is missing,
    ''' and GetRecordFillColor checks for that.
    ''' </summary>
    Private colorList As List(Of Color)

    Private defaultSettings As RenderSettings


    Public Sub New(ByVal defaultSettings As EGIS.ShapeFileLib.RenderSettings, _
                   ByVal typeField As String, _
                   ByVal roadtypeColors As System.Collections.Generic.Dictionary(Of String, System.Drawing.Color))

        Me.defaultSettings = defaultSettings
        BuildColorList(defaultSettings, typeField, roadtypeColors)
    End Sub

    Private Sub BuildColorList(ByVal defaultSettings As EGIS.ShapeFileLib.RenderSettings, _
                               ByVal typeField As String, _
                               ByVal roadtypeColors As System.Collections.Generic.Dictionary(Of String, System.Drawing.Color))

        ' A negative index means the field was not found; returning here leaves colorList as
        ' Nothing rather than empty.
        Dim typeFieldIdx As Integer = defaultSettings.DbfReader.IndexOfFieldName(typeField)
        If typeFieldIdx < 0 Then
            Return
        End If

        colorList = New List(Of Color)


        Dim dbfr As DbfFileHeader = defaultSettings.DbfReader.DbfRecordHeader
        Dim dbfStr As String
        For i As Integer = 0 To dbfr.RecordCount - 1
            'populate ColorList
            dbfStr = defaultSettings.DbfReader.GetField(i, typeFieldIdx).Trim
            If roadtypeColors.ContainsKey(dbfStr) Then
                ' These named types get fixed colors that override whatever the dictionary holds.
                ' For example, "motorway" in the dictionary always yields RGB 45,45,45. A name
                ' missing from the dictionary never reaches this branch, so it gets the default
                ' fill even if it is listed here.
                If dbfStr = "residential" Or dbfStr = "secondary" Or dbfStr = "primary" Or dbfStr = "tertiary" Or dbfStr = "service" Or dbfStr = "track" Then
                    colorList.Add(System.Drawing.Color.DarkGray)
                ElseIf dbfStr = "motorway" Or dbfStr = "motorway_link" Then
                    colorList.Add(System.Drawing.Color.FromArgb(255, 45, 45, 45))
                ElseIf dbfStr = "hospital" Or dbfStr = "school" Then
                    colorList.Add(System.Drawing.Color.FromArgb(255, 165, 145, 145))
                ElseIf dbfStr = "water" Or dbfStr = "stream" Or dbfStr = "river" Then
                    colorList.Add(System.Drawing.Color.FromArgb(255, 225, 245, 255))
                ElseIf dbfStr = "basestation" Then
                    colorList.Add(System.Drawing.Color.FromArgb(255, 125, 145, 255))
                Else
                    colorList.Add(roadtypeColors(dbfStr))
                End If
            Else
                ' Values with no entry in the dictionary, including blank fields, keep the layer's
                ' default fill, so the list still has one entry per record.
                colorList.Add(defaultSettings.FillColor)
            End If
        Next

    End Sub

#Region "ICustomRenderSettings Members"

    ''' <summary>
    ''' The index must lie between 0 and RecordCount - 1, because the list was filled once per
    ''' record. A number outside that range makes the List indexer throw.
    ''' </summary>
    Public Function GetRecordFillColor(ByVal recordNumber As Integer) As System.Drawing.Color Implements EGIS.ShapeFileLib.ICustomRenderSettings.GetRecordFillColor

        If Not colorList Is Nothing Then
            Return colorList(recordNumber)
        Else
            Return defaultSettings.FillColor
        End If

    End Function

    Public Function GetRecordFontColor(ByVal recordNumber As Integer) As System.Drawing.Color Implements EGIS.ShapeFileLib.ICustomRenderSettings.GetRecordFontColor
        Return defaultSettings.FontColor
    End Function

    Public Function GetRecordImageSymbol(ByVal recordNumber As Integer) As System.Drawing.Image Implements EGIS.ShapeFileLib.ICustomRenderSettings.GetRecordImageSymbol
        Return defaultSettings.GetImageSymbol()


    End Function


    Public Function GetRecordOutlineColor(ByVal recordNumber As Integer) As System.Drawing.Color Implements EGIS.ShapeFileLib.ICustomRenderSettings.GetRecordOutlineColor

        Return defaultSettings.OutlineColor

    End Function

    Public Function GetRecordToolTip(ByVal recordNumber As Integer) As String Implements EGIS.ShapeFileLib.ICustomRenderSettings.GetRecordToolTip

        ' No per-record tooltip text; UseCustomTooltips is False to match.
        Return ""

    End Function

    Public Function RenderShape(ByVal recordNumber As Integer) As Boolean Implements EGIS.ShapeFileLib.ICustomRenderSettings.RenderShape

        Return True

    End Function

    Public ReadOnly Property UseCustomImageSymbols() As Boolean Implements EGIS.ShapeFileLib.ICustomRenderSettings.UseCustomImageSymbols
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property UseCustomTooltips() As Boolean Implements EGIS.ShapeFileLib.ICustomRenderSettings.UseCustomTooltips
        Get
            Return False
        End Get
    End Property

#End Region
End Class
