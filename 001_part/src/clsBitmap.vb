' Handles images for the picture form around a fixed PICTURE_WIDTH by PICTURE_HEIGHT canvas. The
' constructor starts GDI+ through its flat API and keeps the token and a native bitmap handle;
' Trimming crops that handle in place and the terminate routine releases both. ReSize draws a
' background image from the application folder, then draws the chosen picture scaled by
' SizeCalculation and centred. It keeps the scaled bitmap so IsLoad can report it until
' CloseResizeBmp disposes it. SaveBitmap writes the form's picture as BMP, and failures are raised
' again through Err.Raise with GDIPlusError codes and resource messages.
Option Strict Off
Option Explicit On

Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Class clsBitmap

    ''' <summary>
    ''' GDI+ startup token; -1 means startup has not succeeded, and the terminate routine shuts GDI+
    ''' down only when the token differs from -1.
    ''' </summary>
    Private mlngToken As Integer
    ''' <summary>
    ''' Error numbers are offset from vbObjectError so they stay clear of system error codes.
    ''' </summary>
    Private Enum GDIPlusError
        FileRead = vbObjectError + 1
        FileChange = vbObjectError + 2
        GetBitmapHandle = vbObjectError + 3
        FileWrite = vbObjectError + 4
        Create = vbObjectError + 5
        GetGraphics = vbObjectError + 6
        DrawImage = vbObjectError + 7
        ChgPicture = vbObjectError + 8
        NoRotate = vbObjectError + 9
    End Enum

    ''' <summary>
    ''' Native GDI+ image handle, -1 when none is held; Trimming replaces it with a cropped copy.
    ''' </summary>
    Private mBitmap As Integer
    Private mstrSrcFileName As String
    Private mstrNewFileName As String
    ''' <summary>
    ''' Fitted size computed by SizeCalculation and read back through the Width and Height
    ''' properties when ReSize positions the image.
    ''' </summary>
    Private mlngWidth As Integer
    Private mlngHeight As Integer
    Private mPixelFormat As PixelFormats
    Private mDataSize As Integer

    ''' <summary>
    ''' Values follow the GDI+ pixel format layout: the second byte is the bit depth and the upper
    ''' bits are flags. For example, &amp;H21808 has &amp;H18 = 24 bits per pixel plus the GDI flag
    ''' &amp;H20000.
    ''' </summary>
    Public Enum PixelFormats
        PixelFormatIndexed = &H10000 ' The pixel format contains color table indexes. 

        PixelFormatGDI = &H20000 ' GDI-supported format. 

        PixelFormatAlpha = &H40000 ' The pixel format contains alpha values. 

        PixelFormatPAlpha = &H80000 ' The pixel format has a premultiplied alpha component. 

        PixelFormatExtended = &H100000 ' Reserved. 

        PixelFormatCanonical = &H200000 ' Canonical pixel format. 
        PixelFormat1bppIndexed = &H30101 ' 1 bpp, indexed 

        PixelFormat4bppIndexed = &H30402 ' 4 bpp, indexed 

        PixelFormat8bppIndexed = &H30803 ' 8 bpp, indexed 

        PixelFormat16bppGrayScale = &H101004 ' 16 bpp, grayscale 

        PixelFormat16bppRGB555 = &H21005 ' 16 bpp; 5 bits for each RGB 
        ' component 

        PixelFormat16bppRGB565 = &H21006 ' 16 bpp; 5 bits red, 6 bits 
        ' green, and 5 bits blue 

        PixelFormat16bppARGB1555 = &H61007 ' 16 bpp; 1 bit for the alpha 
        ' component and 5 bits for each of 
        ' the remaining components 

        PixelFormat24bppRGB = &H21808 ' 24 bpp; 8 bits for each RGB 
        ' component 

        PixelFormat32bppRGB = &H22009 ' 32bpp; 8 bits for each RGB 
        ' component. No alpha. 

        PixelFormat32bppARGB = &H26200A ' 32 bpp; 8 bits for each RGB 
        ' and alpha component 

        PixelFormat32bppPARGB = &HE200B ' 32 bpp; 8 bits for each RGB 
        ' and alpha component. Alpha is  
        ' pre-multiplied. 

        PixelFormat48bppRGB = &H10300C ' 48 bpp; 16 bits for each RGB 
        ' component 

        PixelFormat64bppARGB = &H34400D ' 64 bpp; 16 bits for each RGB 
        ' and alpha component 

        PixelFormat64bppPARGB = &H1C400E ' 64 bpp; 16 bits for each RGB 
        ' and alpha component. Alpha is  
        ' pre-multiplied. 

    End Enum

    ''' <summary>
    ''' Several names share a value because the transforms give the same image; for example,
    ''' rotating 180 degrees and flipping X equals flipping Y, so both are 6.
    ''' </summary>
    Public Enum RotateFlipType
        RotateNoneFlipNone = 0
        Rotate90FlipNone = 1
        Rotate180FlipNone = 2
        Rotate270FlipNone = 3
        RotateNoneFlipX = 4
        Rotate90FlipX = 5
        Rotate180FlipX = 6
        Rotate270FlipX = 7
        RotateNoneFlipY = 6
        Rotate90FlipY = 7
        Rotate180FlipY = 4
        Rotate270FlipY = 5
        RotateNoneFlipXY = 2
        Rotate90FlipXY = 3
        Rotate180FlipXY = 0
        Rotate270FlipXY = 1
    End Enum

    Private Structure tagPicBmp
        Dim Size As Integer
        Dim Type As Integer
        Dim hBmp As Integer
        Dim hPal As Integer
        Dim RESERVED As Integer
    End Structure


    ''' <summary>
    ''' Mirrors the native startup input structure; GdiplusVersion must be 1.
    ''' </summary>
    Private Structure GdiplusStartupInput
        Dim GdiplusVersion As Integer
        Dim DebugEventCallback As Integer
        Dim SuppressBackgroundThread As Integer
        Dim SuppressExternalCodecs As Integer
    End Structure


    ''' <summary>
    ''' Scaled copy of the last picture drawn by ReSize; it is Nothing before the first call and
    ''' after CloseResizeBmp.
    ''' </summary>
    Private m_bmpResizeObj As Bitmap


	Private Declare Function GdiplusStartup Lib "gdiplus.dll" (ByRef token As Integer, ByRef inputbuf As GdiplusStartupInput, ByRef outputbuf As Integer) As Integer
	Private Declare Function GdiplusShutdown Lib "gdiplus.dll" (ByVal token As Integer) As Integer

	Private Declare Function GdipDisposeImage Lib "gdiplus.dll" (ByVal image As Integer) As Integer

    Private Declare Function GdipCreateBitmapFromScan0 Lib "gdiplus.dll" (ByVal Width As Short, ByVal Height As Short, ByVal stride As Short, ByVal format_Renamed As Integer, ByVal scan0 As Byte, ByRef bitmap As Integer) As Integer


	Private Declare Function GdipCloneBitmapAreaI Lib "gdiplus.dll" (ByVal x As Short, ByVal y As Short, ByVal Width As Short, ByVal Height As Short, ByVal format_Renamed As Integer, ByVal srcBitmap As Integer, ByRef dstBitmap As Integer) As Integer

	Private Sub Class_Initialize_Renamed()
		Dim lngResult As Integer
		Dim udtGdiplusStartupInput As GdiplusStartupInput

		' The sentinels are set before startup so the terminate routine can tell whether there is
		' anything to release.
		mlngToken = -1
		mBitmap = -1

		With udtGdiplusStartupInput
			.GdiplusVersion = 1
			.DebugEventCallback = 0
			.SuppressBackgroundThread = 0
			.SuppressExternalCodecs = 0
		End With

        lngResult = GdiplusStartup(mlngToken, udtGdiplusStartupInput, Nothing)
        ' A nonzero status means GDI+ did not start; it is reported with the file read error code.
        If lngResult <> 0 Then Err.Raise(GDIPlusError.FileRead, "Class_Initialize", My.Resources.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_FILE_READ))
    End Sub

	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub

	Private Sub Class_Terminate_Renamed()
		' The image is disposed before GDI+ is shut down, because GDI+ objects cannot be used or
		' freed after shutdown.
		If mBitmap <> -1 Then GdipDisposeImage(mBitmap)
		If mlngToken <> -1 Then GdiplusShutdown(mlngToken)
	End Sub

	Public Property NewFileName() As String
		Get
            NewFileName = mstrNewFileName
		End Get
		Set(ByVal Value As String)
			mstrNewFileName = Value
		End Set
	End Property


	Public Property Width() As Integer
		Get
			Width = mlngWidth
		End Get
		Set(ByVal Value As Integer)
			mlngWidth = Value
		End Set
	End Property


	Public Property Height() As Integer
		Get
			Height = mlngHeight
		End Get
		Set(ByVal Value As Integer)
			mlngHeight = Value
		End Set
	End Property

	Public Property PixelFormat() As PixelFormats
		Get
			PixelFormat = mPixelFormat
		End Get
		Set(ByVal Value As PixelFormats)
			mPixelFormat = Value
		End Set
	End Property


	Private Function CreateBitmap() As Object
		Dim lngResult As Integer
		Dim lngErr As Integer
		Dim strErr As String
		Dim lngBitmap As Integer

		On Error GoTo FunctionError

		lngBitmap = -1

		' A stride of 0 and no scan0 buffer let GDI+ allocate the pixel memory itself for a
		' canvas-sized bitmap in the current PixelFormat. The handle is returned rather than
		' stored in mBitmap.
		lngResult = GdipCreateBitmapFromScan0(PICTURE_WIDTH, PICTURE_HEIGHT, 0, PixelFormat, Nothing, lngBitmap)
		Return lngBitmap

FunctionError:
		lngErr = Err.Number
		strErr = Err.Description
		' Any handle created before the failure is freed, then the error is raised again with this
		' routine as its source.
		If lngBitmap <> -1 Then GdipDisposeImage(lngBitmap)
        Err.Raise(lngErr, "CreateBitmap", strErr)

	End Function

    ''' <summary>
    ''' Saves the picture box image as BMP whatever the file extension, and marks the file read-only
    ''' when the form's m_SaveFlag is 1. Any error jumps to the handler, which returns False.
    ''' </summary>
    Public Function SaveBitmap(ByVal pstrFileName As String, ByRef picTargetObj As System.Windows.Forms.PictureBox, _
                               ByRef frmPic As frmPicture) As Boolean
        On Error GoTo ErrHandler

        Dim fso As Scripting.FileSystemObject
        Dim s As Scripting.File
        Dim bReturn As Boolean = False

        picTargetObj.Image.Save(pstrFileName, ImageFormat.Bmp)

        fso = New Scripting.FileSystemObjectClass
        If frmPic.m_SaveFlag = 1 Then
            s = fso.GetFile(pstrFileName)
            s.Attributes = s.Attributes Or Scripting.FileAttribute.ReadOnly
        End If
        s = Nothing
        fso = Nothing
        Return True

ErrHandler:
        Return bReturn
    End Function

    Public Sub Trimming(ByVal plngX As Integer, ByVal plngY As Integer, ByVal plngWidth As Integer, ByVal plngHeight As Integer)
        Dim lngResult As Integer
        Dim lngErr As Integer
        Dim strErr As String
        Dim ClonedBitmap As Integer

        On Error GoTo FunctionError

        ClonedBitmap = -1

        ' Copies the given rectangle from the current image in the current PixelFormat; a nonzero
        ' status is turned into a raised error.
        lngResult = GdipCloneBitmapAreaI(plngX, plngY, plngWidth, plngHeight, PixelFormat, mBitmap, ClonedBitmap)

        If lngResult Then
            Err.Raise(GDIPlusError.GetGraphics, , My.Resources.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_GET_GRAPHICS))
        End If

        ' The old image is freed and replaced only after a successful clone, so on failure mBitmap
        ' still holds the uncropped image.
        GdipDisposeImage(mBitmap)
        mBitmap = ClonedBitmap

        Exit Sub

FunctionError:
        lngErr = Err.Number
        strErr = Err.Description
        If ClonedBitmap <> -1 Then GdipDisposeImage(ClonedBitmap)
        Err.Raise(lngErr, "Trimming", strErr)

    End Sub


    ''' <summary>
    ''' Returns 0 after drawing, and -1 without raising an error when the background file is
    ''' missing. An error while loading or drawing frees both source bitmaps and is raised again
    ''' with this routine as the source.
    ''' </summary>
    Public Function ReSize(ByVal strFileName As String, ByRef grhPicTargetObj As System.Drawing.Graphics) As Short
        Dim lngErr As Integer
        Dim strErr As String
        Dim Bmp_Front As Bitmap
        Dim Bmp_End As Bitmap
        Dim nX As Short
        Dim nY As Short
        Dim rectRect As System.Drawing.Rectangle

        On Error GoTo FunctionError

        ReSize = -1

        Dim strCurrentPath As String
        strCurrentPath = My.Application.Info.DirectoryPath & My.Resources.Resources.ResourceManager.GetString("str" & ID_FILE_DEFAULT_NAME)

        ' Passing the Hidden attribute lets Dir find the background file even when it is hidden.
        If Dir(strCurrentPath, FileAttribute.Hidden) <> "" Then
            ' Loading from an in-memory copy of the bytes keeps the file from staying locked by
            ' the Bitmap.
            Bmp_Front = New Bitmap(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(strCurrentPath)))
            If Bmp_Front Is Nothing Then
                Err.Raise(GDIPlusError.GetGraphics, , My.Resources.Resources.ResourceManager.GetString("str" & ID_ERROR_MSG_GET_GRAPHICS))
            End If
        Else
            Exit Function
        End If

        Bmp_End = New Bitmap(strFileName)
        If Bmp_End Is Nothing Then Exit Function

        Call SizeCalculation(Bmp_End)

        ' Centres the fitted image on the canvas; a 200 x 100 picture gives nX = 60 and nY = 70.
        ' CShort rounds halves to even, so 59.5 becomes 60.
        nX = CShort((PICTURE_WIDTH - Width) / 2)
        nY = CShort((PICTURE_HEIGHT - Height) / 2)

        rectRect = New System.Drawing.Rectangle(0, 0, Width, Height)
        rectRect.Width = Width
        rectRect.Height = Height
        rectRect.X = nX
        rectRect.Y = nY

        ' The scaled copy is kept in the field so that IsLoad can report that a picture has been
        ' drawn.
        m_bmpResizeObj = New System.Drawing.Bitmap(Bmp_End, Width, Height)
        ' The background is drawn first at the origin, and the scaled picture is then drawn over
        ' it in the centred rectangle.
        grhPicTargetObj.DrawImage(Bmp_Front, 0, 0)

        grhPicTargetObj.DrawImage(m_bmpResizeObj, rectRect)

        If Bmp_Front Is Nothing = False Then
            Bmp_Front.Dispose()
            Bmp_Front = Nothing
        End If

        If Bmp_End Is Nothing = False Then
            Bmp_End.Dispose()
            Bmp_End = Nothing
        End If

        rectRect = Nothing

        ReSize = 0

        Exit Function

FunctionError:
        lngErr = Err.Number
        strErr = Err.Description
        If Bmp_Front Is Nothing = False Then Bmp_Front.Dispose()
        If Bmp_End Is Nothing = False Then Bmp_End.Dispose()
        Err.Raise(lngErr, "ReSize", strErr)
    End Function

	''' <summary>
	''' True once ReSize has produced a scaled bitmap and CloseResizeBmp has not yet cleared it.
	''' </summary>
	Public Function IsLoad() As Boolean
		Dim b_Ret As Boolean
		b_Ret = True
		If m_bmpResizeObj Is Nothing = True Then
			b_Ret = False
		End If
		IsLoad = b_Ret
	End Function

    ''' <summary>
    ''' Picks the smaller of the two scale ratios so that both sides fit. An 800 x 400 picture gives
    ''' ratios 0.4 and 0.6, so 0.4 is used and the size becomes 320 x 160; a 400 x 600 picture gives
    ''' 0.8 and 0.4 and becomes 160 x 240. A picture no larger than the canvas in either direction
    ''' keeps its size, so images are never enlarged.
    ''' </summary>
    Private Sub SizeCalculation(ByVal bmpObj As Bitmap)
        Dim original_width As Integer
        Dim original_height As Integer

        original_width = bmpObj.Width
        original_height = bmpObj.Height

        Dim ratio_x As Double
        Dim ratio_y As Double

        ratio_x = CDbl(PICTURE_WIDTH) / original_width
        ratio_y = CDbl(PICTURE_HEIGHT) / original_height

        If (original_width = PICTURE_WIDTH) And (original_height = PICTURE_HEIGHT) Then
            'まったく一緒
            mlngWidth = original_width
            mlngHeight = original_height
        ElseIf (original_width < PICTURE_WIDTH) And (original_height < PICTURE_HEIGHT) Then
            '縦横両方ともオリジナルがもっと小さい場合、そのまま
            mlngWidth = original_width
            mlngHeight = original_height
        ElseIf ratio_x > ratio_y Then
            '縮小率が大きい方を採用
            mlngWidth = CInt(original_width * ratio_y)
            mlngHeight = CInt(original_height * ratio_y)
        Else
            '縮小率が大きい方を採用
            mlngWidth = CInt(original_width * ratio_x)
            mlngHeight = CInt(original_height * ratio_x)
        End If
    End Sub

    ''' <summary>
    ''' Disposes the scaled bitmap and clears the field, so IsLoad reports False afterwards.
    ''' </summary>
    Public Sub CloseResizeBmp()
        If m_bmpResizeObj Is Nothing = False Then
            m_bmpResizeObj.Dispose()
            m_bmpResizeObj = Nothing
        End If
    End Sub
End Class
