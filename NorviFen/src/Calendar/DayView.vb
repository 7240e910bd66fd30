Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports System.IO

Namespace Calendar

    ''' <summary>
    ''' Draws one room's day as a PNG for a Cisco phone: the room name as a title, today's hours
    ''' (7:00 to 19:00, widened to take in any of today's appointments) and each appointment as a
    ''' filled block labelled with its title. The size defaults to the 79xx display, 298 x 168.
    ''' </summary>
    Public Class DayView

        ''' <summary>
        ''' The list Exchange.GetAppointments fills and DayView.Appointments takes.
        ''' </summary>
        Public Class AppointmentList
            Inherits List(Of Appointment)
        End Class

        ''' <summary>
        ''' The grid always shows at least 7:00 to 19:00. Create only widens this range, so
        ''' tFirstHour stays at most 7 and tLastHour at least 19, and the hour-height division never
        ''' divides by zero.
        ''' </summary>
        Private Const DayStartHour As Integer = 7
        Private Const DayEndHour As Integer = 19
        ''' <summary>
        ''' Create and CreateError use these whenever Width or Height is zero or negative.
        ''' </summary>
        Private Const DefaultWidth As Integer = 298
        Private Const DefaultHeight As Integer = 168

        ''' <summary>
        ''' A room name of Nothing is drawn as an empty title.
        ''' </summary>
        Private m_RoomName As String = String.Empty
        Public Property RoomName() As String
            Get
                Return m_RoomName
            End Get
            Set(ByVal Value As String)
                m_RoomName = Value
            End Set
        End Property

        Private m_Width As Integer = DefaultWidth
        Public Property Width() As Integer
            Get
                Return m_Width
            End Get
            Set(ByVal Value As Integer)
                m_Width = Value
            End Set
        End Property

        Private m_Height As Integer = DefaultHeight
        Public Property Height() As Integer
            Get
                Return m_Height
            End Get
            Set(ByVal Value As Integer)
                m_Height = Value
            End Set
        End Property

        ''' <summary>
        ''' Create only reads this list. It may be set to Nothing, which draws an empty grid.
        ''' </summary>
        Private m_Appointments As New AppointmentList
        Public Property Appointments() As AppointmentList
            Get
                Return m_Appointments
            End Get
            Set(ByVal Value As AppointmentList)
                m_Appointments = Value
            End Set
        End Property

        ''' <summary>
        ''' Draws today's calendar for the room and returns it as a PNG.
        ''' </summary>
        Public Function Create() As MemoryStream
            ' Today is read once, so the filter, the clipping and the y positions all measure from
            ' the same midnight even if the clock passes midnight during drawing.
            Dim tToday As Date = Date.Today
            Dim tTomorrow As Date = tToday.AddDays(1)
            Dim tFirstHour As Integer = DayStartHour
            Dim tLastHour As Integer = DayEndHour

            ' Keep today's appointments, clipped to today, and widen the hours to fit them.
            Dim tTodayAppts As New List(Of Appointment)
            If m_Appointments IsNot Nothing Then
                For Each tAppt As Appointment In m_Appointments
                    ' Keeps appointments that start today, or that started earlier and still run
                    ' after midnight. One ending exactly at today's midnight is dropped because
                    ' the comparison is strict, and anything starting tomorrow or later is
                    ' skipped.
                    If tAppt.StartDate.Date = tToday OrElse (tAppt.StartDate < tToday AndAlso tAppt.EndDate > tToday) Then
                        Dim tClipped As New Appointment
                        ' Clipping example: 22:00 yesterday to 09:00 today becomes 00:00 to 09:00,
                        ' which pulls the first hour down to 0.
                        tClipped.StartDate = If(tAppt.StartDate < tToday, tToday, tAppt.StartDate)
                        tClipped.EndDate = If(tAppt.EndDate > tTomorrow, tTomorrow, tAppt.EndDate)
                        ' An end before the start collapses to a zero-length block, which is later
                        ' drawn 3 px high.
                        If tClipped.EndDate < tClipped.StartDate Then tClipped.EndDate = tClipped.StartDate
                        tClipped.Title = tAppt.Title
                        ' Color's default value is Color.Empty, so any appointment whose colour
                        ' was never set gets the light blue fill.
                        tClipped.Color = If(tAppt.Color.IsEmpty, Color.LightSteelBlue, tAppt.Color)
                        tTodayAppts.Add(tClipped)

                        ' Hour truncates, so a 6:30 start makes the grid begin at 6:00.
                        tFirstHour = Math.Min(tFirstHour, tClipped.StartDate.Hour)
                        ' Rounds the end up from midnight. 19:15 gives 19.25, which becomes 20,
                        ' and an end clipped to tomorrow gives 24.
                        tLastHour = Math.Max(tLastHour, CInt(Math.Ceiling((tClipped.EndDate - tToday).TotalHours)))
                    End If
                Next
            End If

            Dim w As Integer = If(m_Width > 0, m_Width, DefaultWidth)
            Dim h As Integer = If(m_Height > 0, m_Height, DefaultHeight)

            ' The title font scales with height: 168 / 12 = 14 px, kept between 10 and 24.
            Using tBitmap As New Bitmap(w, h, PixelFormat.Format24bppRgb), g As Graphics = Graphics.FromImage(tBitmap),
                  tTitleFont As New Font(FontFamily.GenericSansSerif, Clamp(h / 12.0F, 10, 24), FontStyle.Bold, GraphicsUnit.Pixel)

                g.Clear(Color.White)
                g.TextRenderingHint = TextRenderingHint.AntiAliasGridFit

                ' Title band: room name on the left, today's date on the right.
                Dim tTitleHeight As Single = tTitleFont.GetHeight(g) + 4
                ' With the default 7 to 19 there are 12 rows. A 21 px title band on a 168 px image
                ' gives (168 - 21 - 2) / 12, about 12.1 px per hour.
                Dim tHourHeight As Single = (h - tTitleHeight - 2) / (tLastHour - tFirstHour)

                ' The text font is three quarters of a row, clamped to 8..16. A 12.1 px row gives
                ' about 9.1 px.
                Using tFont As New Font(FontFamily.GenericSansSerif, Clamp(tHourHeight * 0.75F, 8, 16), FontStyle.Regular, GraphicsUnit.Pixel),
                      tFormat As New StringFormat(), tLinePen As New Pen(Color.LightGray), tBorderPen As New Pen(Color.DimGray)

                    ' This format is shared by the title, the date and the appointment labels.
                    ' NoWrap with ellipsis keeps each on one line ending in "…".
                    tFormat.Trimming = StringTrimming.EllipsisCharacter
                    tFormat.FormatFlags = StringFormatFlags.NoWrap
                    tFormat.LineAlignment = StringAlignment.Center

                    Dim tDate As String = tToday.ToString("ddd d MMM")
                    ' The date is measured first, so the room name gets whatever width the date
                    ' leaves.
                    Dim tDateWidth As Single = g.MeasureString(tDate, tFont).Width + 2
                    g.DrawString(If(m_RoomName, String.Empty), tTitleFont, Brushes.Black, New RectangleF(2, 0, w - tDateWidth - 4, tTitleHeight), tFormat)
                    g.DrawString(tDate, tFont, Brushes.DimGray, New RectangleF(w - tDateWidth, 0, tDateWidth, tTitleHeight), tFormat)
                    g.DrawLine(Pens.Black, 0, tTitleHeight - 1, w, tTitleHeight - 1)

                    ' Hour lines, labelled below each line (every second or third hour when rows are short).
                    Dim tLabelWidth As Single = g.MeasureString("00:00", tFont).Width + 2
                    ' When a text line is taller than an hour row, tStep skips labels. For
                    ' example, an 11 px line on 6 px rows gives ceil(1.83) = 2, so only even hours
                    ' are labelled.
                    Dim tLineHeight As Single = tFont.GetHeight(g)
                    Dim tStep As Integer = Math.Max(1, CInt(Math.Ceiling(tLineHeight / tHourHeight)))
                    Using tLabelFormat As New StringFormat()
                        tLabelFormat.Alignment = StringAlignment.Far
                        ' Inclusive, so the last line closes the bottom of the grid. Hour labels
                        ' sit below their line, so the last hour is left unlabelled.
                        For tHour As Integer = tFirstHour To tLastHour
                            Dim y As Single = tTitleHeight + (tHour - tFirstHour) * tHourHeight
                            g.DrawLine(tLinePen, 0, y, w, y)
                            ' The test uses the absolute hour, not the offset from tFirstHour, so
                            ' an odd first hour goes unlabelled when tStep is 2.
                            If tHour < tLastHour AndAlso tHour Mod tStep = 0 Then
                                ' Hours are not zero-padded ("7:00"). The column is measured with
                                ' "00:00", so two-digit hours still fit.
                                g.DrawString(String.Format("{0}:00", tHour), tFont, Brushes.DimGray, New RectangleF(0, y, tLabelWidth, tLineHeight + 2), tLabelFormat)
                            End If
                        Next
                    End Using

                    ' One filled block per appointment, from its start to its end.
                    tFormat.LineAlignment = StringAlignment.Near
                    ' Blocks are drawn in list order, so a later appointment covers an earlier one
                    ' where they overlap.
                    For Each tAppt As Appointment In tTodayAppts
                        ' TotalHours keeps fractions: 9:30 with a 7:00 start sits 2.5 rows below
                        ' the title band.
                        Dim y1 As Single = tTitleHeight + CSng((tAppt.StartDate - tToday).TotalHours - tFirstHour) * tHourHeight
                        Dim y2 As Single = tTitleHeight + CSng((tAppt.EndDate - tToday).TotalHours - tFirstHour) * tHourHeight
                        ' Blocks start right of the label column. The 3 px minimum keeps
                        ' zero-length appointments visible.
                        Dim tBlock As New RectangleF(tLabelWidth + 2, y1, w - tLabelWidth - 4, Math.Max(y2 - y1, 3))

                        Using tFill As New SolidBrush(tAppt.Color)
                            g.FillRectangle(tFill, tBlock)
                        End Using
                        g.DrawRectangle(tBorderPen, tBlock.X, tBlock.Y, tBlock.Width, tBlock.Height)
                        ' The label gets at least one line, even when the block is shorter.
                        g.DrawString(If(tAppt.Title, String.Empty), tFont, Brushes.Black,
                                     New RectangleF(tBlock.X + 2, tBlock.Y, tBlock.Width - 4, Math.Max(tBlock.Height, tLineHeight)), tFormat)
                    Next
                End Using

                ' The PNG is written while the bitmap is still open. The returned stream stays
                ' usable after the bitmap is disposed.
                Return ToPng(tBitmap)
            End Using
        End Function

        ''' <summary>
        ''' Draws the message, word-wrapped and centred on a plain background, and returns it as a PNG.
        ''' </summary>
        Public Function CreateError(ByVal message As String) As MemoryStream
            Dim w As Integer = If(m_Width > 0, m_Width, DefaultWidth)
            Dim h As Integer = If(m_Height > 0, m_Height, DefaultHeight)

            ' Error text is larger: 168 / 10 = 16.8 px, kept between 10 and 22.
            Using tBitmap As New Bitmap(w, h, PixelFormat.Format24bppRgb), g As Graphics = Graphics.FromImage(tBitmap),
                  tFont As New Font(FontFamily.GenericSansSerif, Clamp(h / 10.0F, 10, 22), FontStyle.Regular, GraphicsUnit.Pixel),
                  tFormat As New StringFormat()

                g.Clear(Color.White)
                g.TextRenderingHint = TextRenderingHint.AntiAliasGridFit
                tFormat.Alignment = StringAlignment.Center
                tFormat.LineAlignment = StringAlignment.Center
                ' This format has no NoWrap, so long messages wrap inside a 6 px margin.
                g.DrawString(If(message, String.Empty), tFont, Brushes.Black, New RectangleF(6, 6, w - 12, h - 12), tFormat)

                Return ToPng(tBitmap)
            End Using
        End Function

        ''' <summary>
        ''' The caller owns the returned stream and must dispose it.
        ''' </summary>
        Private Shared Function ToPng(ByVal bitmap As Bitmap) As MemoryStream
            Dim tStream As New MemoryStream()
            bitmap.Save(tStream, ImageFormat.Png)
            ' Rewound so the caller reads the PNG from its first byte.
            tStream.Position = 0
            Return tStream
        End Function

        ''' <summary>
        ''' Math.Max is applied last, so min wins if min exceeds max. For example, h / 12 at h = 600
        ''' is 50, which is cut to 24.
        ''' </summary>
        Private Shared Function Clamp(ByVal value As Single, ByVal min As Single, ByVal max As Single) As Single
            Return Math.Max(min, Math.Min(max, value))
        End Function

    End Class

    ''' <summary>
    ''' One appointment in a room's calendar. An empty Color is drawn in the default colour.
    ''' </summary>
    Public Class Appointment

        Private m_StartDate As Date
        Public Property StartDate() As Date
            Get
                Return m_StartDate
            End Get
            Set(ByVal Value As Date)
                m_StartDate = Value
            End Set
        End Property

        Private m_EndDate As Date
        Public Property EndDate() As Date
            Get
                Return m_EndDate
            End Get
            Set(ByVal Value As Date)
                m_EndDate = Value
            End Set
        End Property

        ''' <summary>
        ''' Can stay Nothing; it is drawn as an empty label.
        ''' </summary>
        Private m_Title As String
        Public Property Title() As String
            Get
                Return m_Title
            End Get
            Set(ByVal Value As String)
                m_Title = Value
            End Set
        End Property

        ''' <summary>
        ''' Left unset it is Color.Empty, which Create replaces with LightSteelBlue.
        ''' </summary>
        Private m_Color As Color
        Public Property Color() As Color
            Get
                Return m_Color
            End Get
            Set(ByVal Value As Color)
                m_Color = Value
            End Set
        End Property

    End Class

End Namespace
