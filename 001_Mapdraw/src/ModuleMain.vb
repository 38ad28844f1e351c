''' <summary>
''' Shared drawing state lives in these module fields, so every form reads and writes the same
''' arrays.
''' </summary>
Public Module ModuleMain

    Public frmMain As Form1
    Public frmSetup As FormSetup
    Public frmImage As FormImage
    Public frmXYadj As FormXYAdjustment
    Public frmNumbering As FormNumbering

    ''' <summary>
    ''' Rows run 0 to 999, so at most 1000 courses fit; arr has 11 columns, points 3, curves 2.
    ''' </summary>
    Public arr(999, 10) As String      'course data
    Public points(999, 2) As PointF     'point data
    Public curves(999, 1) As Integer    'these contain values for the radius of curves 
    ''' <summary>
    ''' Holds the highest row index in use; -1 means no course is registered.
    ''' </summary>
    Public toprecord As Integer = -1     'this is the highest count of registered courses
    Public promptScale As Boolean = False     'used to force alignment of image file
    Public Azimuth As Boolean = False
    Public Coursetable As Integer = 0
    ''' <summary>
    ''' These path arrays all hold 1000 entries, so one index can address each of them.
    ''' </summary>
    Public paths(999) As Drawing2D.GraphicsPath            'array of polygon Paths
    Public paths_color(999) As Color    'array of colors of each path
    Public paths_blank(999) As Boolean   'flags for if the corner value will be hollow
    Public paths_text(999) As String  'the text in this color polygon 
    Public paths_opposite(999) As Boolean   'flag if direction is negative
    Public paths_font(999) As Boolean
    Public temp(999, 10) As String  'temporary array of existing courses for sorting purposes
    ''' <summary>
    ''' Created when the module is first touched, unlike the other form fields, which stay Nothing
    ''' until assigned.
    ''' </summary>
    Public frmsections As FormSections = New FormSections
    Public arr_sections(999, 1) As String
    Public op As String
    Public removecoursetable As Boolean = False   'Flag if the coursetable to be deleted
    Public hit_spot As Point                'Location of the mouse-down event
    Public bmpsize As Size                  'Size of file read into a bitmap
    ''' <summary>
    ''' These stay 0 until assigned.
    ''' </summary>
    Public scaleratio, translateoffsetx, translateoffsety As Single   'expand image
    Public disclaimer As Boolean
    Public disclaimertext As String = "Errors and Omissions Excepted"
    Public metric As Boolean = False       'Flag if metric system used
    Public metrics As Integer = 0
    Public metrics_str As String = "feet"
    Public conversionfactor As Single
    Public clr_hatch As Color = Color.Black  'the polygon hatching is currently black
    Public nrcorners As Integer   'the number of corner polygons located
    Public bmp2 As Bitmap   'used to display polygon corner images
    Public bmp3 As Bitmap   'used in flood filling to undo actions
    Public clipboardimage As Bitmap 'used to copy and paste images to the document
    Public highlightcolor As Color   'used in mouse-move event to sense region of corner polygon
    Public demoversion As Boolean = True  'boolean to restrict save and save as functions
    Public defaultresolution As Integer = 400
    ''' <summary>
    ''' Corner arrays hold 100 entries, indexes 0 to 99.
    ''' </summary>
    Public cornerpoints(99) As PointF   'the locations in pixels of each corner polgonn drawn on image
    Public cornerregions(99) As Region  'the screen location of each corner polygon
    Public imagewindowwidth As Integer = 400   'address problem with image panel width
    Public imagewindowheight As Integer = 300
    Public courseregions As Region() 'region of each course band
    Public selectedpathpoint As Integer  'point number of selected corner
    Public rescalemode As Boolean = False    'used in forcing adjustment of course table column C
    Public offset As Point     'Location of top of text list
    Public rubberstamptext As String    'used to capture this text to write on image point
    Public largepage As Boolean = False   'determines if a page larger than 11x 8.5
    Public picturewidth As Integer
    Public pictureheight As Integer
    Public opacitylevel As Single
    Public hatchstyle As Drawing2D.HatchStyle
    Public CursorErase As Cursor
    Public CursorFlood As Cursor
    Public CursorHatch As Cursor
    Public lastbackup As Integer
    Public lastundo As Integer
    '-----------------------------------Settings-----------------------------------------------------------------
    Public ShowRefNumbers As Boolean = True
    Public ThickLines As Boolean = False             'Flag if hatch lines are doubled
    Public ShowAcres As Boolean = True
    Public ShowScale As Boolean = True              'Flag if there is a scale bar for figure documents
    Public DefaultFontname As String = "Times New Roman"
    Public DefaultFontsize As Integer = 11
    Public DefaultFontstyle As FontStyle = FontStyle.Regular
    Public RealTimeUpdates As Integer = 200
    Public setup1, setup2, setup3 As String   ' path of setup data values
    Public nr_paths As Integer     'number of paths entered
    Public Labels As Integer = 1           'Flag whether points Are being labeled, 1 does labels; 0 does not
    Public defaultfilenamedata As String    'path of database name opened
    Public defaultfilenameimage As String    'path of image name opened
    Public initdirdata As String
    Public initdirimage As String
    Public corners As Boolean = True      'show the quadrilateral locations
    Public calibration As Single = 1
    '--------------------------------------------------------------------------------------------------------------
    Public Sub main()
        Application.EnableVisualStyles()
        Application.DoEvents()
        Application.Run(New Mapdraw.Form1())

    End Sub
    ''' <summary>
    ''' Sets conversionfactor (feet per unit) from metrics 0 to 4, the order of the unit lists; for
    ''' metrics 2 (chains), a value of 10 scaled by the factor gives 660. Any other metrics value
    ''' leaves the factor as it was, which is 0 before the first call.
    ''' </summary>
    Public Sub feetconversion()

        Select Case metrics
            Case 0
                conversionfactor = 1.0
            Case 1
                conversionfactor = 3.2808332
            Case 2
                conversionfactor = 66
            Case 3
                conversionfactor = 2.7778
            Case 4
                conversionfactor = 16.5
        End Select
    End Sub
End Module
