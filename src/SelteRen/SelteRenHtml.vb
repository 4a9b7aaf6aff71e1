Imports System.IO
Imports System.Collections.Generic
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Namespace SelteRen

''' <summary>
''' A collection of methods to ease the use of Html and creation of Html report targeted to Rhino3d users.
''' If you need to include as string for your Html report, simply call:
''' "Dim HtmlString as String = [GetHtmlGalleryFromPicturePaths(Picture_List)]"
''' </summary>
Module SelteRenHtml

    ''' <summary>
    ''' These class names must match the ones built in GetHtmlGalleryFromPicturePaths: "box" plus a
    ''' mode name, and "simple-caption" or "no-caption". The no-caption rule shrinks the span to
    ''' zero and moves it below the box so it stays hidden.
    ''' </summary>
    Private ReadOnly ImageGalleryCSS As String = "<style>
  /*IMAGE GALLERY STYLING*/
#mainwrapper {
  font: 10pt normal Arial, sans-serif;
  height: auto;
  margin: 80px auto 0 auto;
  text-align: center;
  width: 90%;
}

#mainwrapper .box {
    border: 2px solid #eaeaea;
    cursor: pointer;
    height: 30%;
    float: left;
    margin: 10px;
    position: relative;
    overflow: hidden;
    width: 30%;
    -webkit-box-shadow: 1px 1px 1px 1px #ccc;
    -moz-box-shadow: 1px 1px 1px 1px #ccc;
    box-shadow: 1px 1px 1px 1px #ccc;
}

#mainwrapper .box.Wide {
    height: 95%;
    width: 95%;
    }

#mainwrapper .box.TwoColumns {
    height: 46%;
    width: 46%;
    }

#mainwrapper .box.ThreeColumns {
    height: 30%;
    width: 30%;
    }

#mainwrapper .box.FourColumns {
    height: 22%;
    width: 22%;
    }
 
#mainwrapper .box img {
  width: 100%;  /*width of parent container*/
  height: 100%; /*height of parent container*/
  object-fit: contain;
  position: relative;
  top: 50%;
  transform: translateY(-50%);
}

#mainwrapper .box .caption {
    background-color: rgba(0,0,0,0.8);
    position: absolute;
    color: #fff;
    z-index: 100;
    -webkit-transition: all 300ms ease-out;
    -moz-transition: all 300ms ease-out;
    -o-transition: all 300ms ease-out;
    -ms-transition: all 300ms ease-out;
    transition: all 300ms ease-out;
    left: 0;
}

#mainwrapper .box .simple-caption {
    height: 30px;
    width: 100%;
    display: block;
    bottom: 0px;
    line-height: 0pt;
    text-align: center;
}

#mainwrapper .box .no-caption {
    height: 0px;
    width: 0px;
    display: block;
    bottom: -50px;
    line-height: 0pt;
    text-align: center;
}

 /*END OF IMAGE GALLERY STYLING*/
</style>

"

    ''' <summary>
    ''' Generating the required full Html code for a cool Image Gallery.
    ''' </summary>
    ''' <param name="pictures">Your input List(of Bitmap) (.jpg version of your images)</param>
    ''' <param name="Captions">Your input List(of String) of text for visible description (or use nothing for no caption)</param>
    ''' <returns>Full Html string for image gallery.</returns>
    Public Function GetHtmlGalleryFromImages(pictures As List(Of Drawing.Bitmap), Captions As List(Of String), Optional IncludeGaleryCss As Boolean = False, Optional mode As HtmlGalleryOption = HtmlGalleryOption.Wide)
        ' Works like the List(Of Image) overload below: each Bitmap is re-encoded as JPEG into a
        ' data URI.
        Dim NewPicList As New List(Of String)

        For Each i As Drawing.Image in pictures
            NewPicList.Add("data:image/jpeg;base64," + ImageToBase64(i, Imaging.ImageFormat.Jpeg))
        Next

        Return GetHtmlGalleryFromPicturePaths(NewPicList, Captions, IncludeGaleryCss, mode)
    End Function

    ''' <summary>
    ''' Generating the required full Html code for a cool Image Gallery.
    ''' </summary>
    ''' <param name="pictures">Your input list of images</param>
    ''' <param name="Captions">Your input List of text for visible description (or use nothing for no caption)</param>
    ''' <returns>Full Html string for image gallery.</returns>
    Public Function GetHtmlGalleryFromImages(pictures As List(Of Drawing.Image), Captions As List(Of String), Optional IncludeGaleryCss As Boolean = False, Optional mode As HtmlGalleryOption = HtmlGalleryOption.Wide)
        ' This separate overload exists because List(Of Bitmap) does not convert to List(Of
        ' Image). Every image is re-encoded as JPEG and inlined as a data URI, so the HTML needs
        ' no image files. A Nothing list throws in the loop instead of returning an empty string.
        Dim NewPicList As New List(Of String)

        For Each i As Drawing.Image in pictures
            NewPicList.Add("data:image/jpeg;base64," + ImageToBase64(i, Imaging.ImageFormat.Jpeg))
        Next

        Return GetHtmlGalleryFromPicturePaths(NewPicList, Captions, IncludeGaleryCss, mode)
    End Function

    ''' <summary>
    ''' Generating the required full Html code for a cool Image Gallery.
    ''' </summary>
    ''' <param name="pictures">Your input List(of String) of picture paths or Base64 codes ("data:image/jpeg;base64,XXXX")</param>
    ''' <param name="Captions">Your input List(of String) of text for visible description (or use nothing for no caption)</param>
    ''' <returns>Full Html string for image gallery.</returns>
    Public Function GetHtmlGalleryFromPicturePaths(pictures As List(Of String), Captions As List(Of String), Optional IncludeGaleryCss As Boolean = False, Optional mode As HtmlGalleryOption = HtmlGalleryOption.Wide) As String
        'Check valid input list
        If pictures Is Nothing Then Return String.Empty

        'Make sure lists have the same size
        Dim CapList As List(Of String)
        ' When captions are given, CapList is the caller's own list, so the padding below appends
        ' empty strings to it.
        If Captions Is Nothing Then
            CapList = New List(Of String)
        Else
            CapList = Captions
        End If
        ' Captions beyond the picture count stay in the list but are never written.
        While CapList.Count < pictures.Count
            CapList.Add(String.Empty)
        End While

        'Adding CSS
        Dim HtmlGallery As String = ""
        ' Without the style block, the page must supply these styles itself. Adding it for every
        ' gallery repeats the block.
        If IncludeGaleryCss Then HtmlGallery = ImageGalleryCSS

        'Cropping Check
        Dim CroppingClass As String = "box"
        ' Any value outside the enum keeps the plain "box" class, which uses the base 30% size.
        Select Case mode
            Case HtmlGalleryOption.Wide
                CroppingClass = "box Wide"
            Case HtmlGalleryOption.TwoColumns
                CroppingClass = "box TwoColumns"
            Case HtmlGalleryOption.ThreeColumns
                CroppingClass = "box ThreeColumns"
            Case HtmlGalleryOption.FourColumns
                CroppingClass = "box FourColumns"
        End Select

        'Main HTML Text
        HtmlGallery += "<div id=""mainwrapper"">" + Chr(13) + Chr(10)
        For i As Integer = 0 To pictures.Count - 1
            ' A fresh GUID in "N" form (32 hex digits, no hyphens) keeps box and image ids unique,
            ' even across galleries.
            Dim id As String = System.Guid.NewGuid.ToString("N")
            ' The placeholders are out of order: {1} is the line break and {2} is the CSS class.
            Dim html As String = String.Format("<div id=""box-{0}"" class=""{2}"">{1}", id, Chr(13) + Chr(10), CroppingClass)
            ' Here {2} is the line break. An empty caption gets the no-caption class.
            html += String.Format("<img id=""image-{0}"" src=""{1}""/>{2}<span class=""caption {4}"">{2}<p>{3}</p>{2}</span>{2}</div>{2}{2}", id, pictures(i), Chr(13) + Chr(10), CapList(i), IIf(String.IsNullOrEmpty(CapList(i)), "no-caption", "simple-caption"))
            HtmlGallery += html
        Next
        HtmlGallery += "</div>"
        Return HtmlGallery
    End Function

    ''' <summary>
    ''' Returns a base64 string from the image (Drawing.Image) for Html usage.
    ''' Usage example to add a Base64 image with Html:
    ''' [<img id="ImageID" src="data:image/jpeg;base64, REPLACE BY BASE64 IMAGE RESULT HERE" class="test"></img>]
    ''' You can set the image size from the Html directly.
    ''' </summary>
    ''' <param name="image">Image source</param>
    ''' <param name="format">Image file format</param>
    ''' <returns>Base64 string for cloud applications (html)</returns>
    Public Function ImageToBase64(image As Drawing.Image, format As Drawing.Imaging.ImageFormat) As String
        Using ms As MemoryStream = New MemoryStream()
            image.Save(ms, format)
            ' ToArray copies the whole buffer, whatever the stream position.
            Return Convert.ToBase64String(ms.ToArray())
        End Using
    End Function

    ''' <summary>
    ''' Returns an image (Drawing.Image) from base64 Html string.
    ''' </summary>
    ''' <param name="base64String">Image source base64 string</param>
    ''' <returns>Decoded base64 image</returns>
    Public Function Base64ToImage(base64String As String) As Drawing.Image
        ' Convert base64 string to byte[]
        Dim data As Byte() = Convert.FromBase64String(base64String)

        ' Convert byte[] to Image
        Dim ms As MemoryStream = New MemoryStream(data, 0, data.Length)
        ms.Write(data, 0, data.Length)
        ' The stream is not disposed because GDI+ needs it open for as long as the returned Image
        ' is used.
        Return Drawing.Image.FromStream(ms, True)
    End Function

    ''' <summary>
    ''' The value picks the CSS box class. Wide is the default in every gallery method.
    ''' </summary>
    Public Enum HtmlGalleryOption
        Wide = 1
        TwoColumns = 2
        ThreeColumns = 3
        FourColumns = 4
    End Enum
End Module
End Namespace
