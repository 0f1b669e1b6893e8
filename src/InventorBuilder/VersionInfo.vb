<Assembly: System.Reflection.AssemblyVersion(InventorBuilder.VersionInfo.AssemblyVersion)>

Namespace InventorBuilder
    ''' <summary>
    ''' Constant values for version info.
    ''' </summary>
    Friend Class VersionInfo
        ''' <summary>
        ''' Parsed as major.minor.build.revision; each part must stay below 65535, and "0000" parses
        ''' as 0.
        ''' </summary>
        Public Const AssemblyVersion As String = "29.0.16200.0000"
        Public Const ProductVersionYear As String = "2025"
        ''' <summary>
        ''' Kept as a string and matches the first part of AssemblyVersion, so both must be changed
        ''' together.
        ''' </summary>
        Public Const ProductVersionNumberMajor As String = "29"
        ''' <summary>
        ''' Without an As clause, each constant takes the String type of its literal. The suffix in
        ''' each name gives the year in which that notice's range starts.
        ''' </summary>
        Public Const CopyRightFrom1996 = "Copyright © 1996–2024 Example Software Ltd."
        Public Const CopyRightFrom1997 = "Copyright © 1997–2024 Example Software Ltd."
        Public Const CopyRightFrom1998 = "Copyright © 1998–2024 Example Software Ltd."
        Public Const CopyRightFrom1999 = "Copyright © 1999–2024 Example Software Ltd."
        Public Const CopyRightFrom2000 = "Copyright © 2000–2024 Example Software Ltd."
        Public Const CopyRightFrom2001 = "Copyright © 2001–2024 Example Software Ltd."
        Public Const CopyRightFrom2002 = "Copyright © 2002–2024 Example Software Ltd."
        Public Const CopyRightFrom2003 = "Copyright © 2003–2024 Example Software Ltd."
        Public Const CopyRightFrom2004 = "Copyright © 2004–2024 Example Software Ltd."
        Public Const CopyRightFrom2005 = "Copyright © 2005–2024 Example Software Ltd."
        Public Const CopyRightFrom2006 = "Copyright © 2006–2024 Example Software Ltd."
        Public Const CopyRightFrom2007 = "Copyright © 2007–2024 Example Software Ltd."
        Public Const CopyRightFrom2008 = "Copyright © 2008–2024 Example Software Ltd."
        Public Const CopyRightFrom2009 = "Copyright © 2009–2024 Example Software Ltd."
        Public Const CopyRightFrom2010 = "Copyright © 2010–2024 Example Software Ltd."
        Public Const CopyRightFrom2011 = "Copyright © 2011–2024 Example Software Ltd."
        Public Const CopyRightFrom2012 = "Copyright © 2012–2024 Example Software Ltd."
        Public Const CopyRightFrom2013 = "Copyright © 2013–2024 Example Software Ltd."
        Public Const CopyRightFrom2014 = "Copyright © 2014–2024 Example Software Ltd."
        Public Const CopyRightFrom2015 = "Copyright © 2015–2024 Example Software Ltd."
        Public Const CopyRightFrom2016 = "Copyright © 2016–2024 Example Software Ltd."
        Public Const CopyRightFrom2017 = "Copyright © 2017–2024 Example Software Ltd."
        ''' <summary>
        ''' From here on, each string holds a single year instead of a range, so the year in the
        ''' name does not appear in the text.
        ''' </summary>
        Public Const CopyRightFrom2018 = "Copyright © 2024 Example Software Ltd."
        Public Const CopyRightFrom2019 = "Copyright © 2024 Example Software Ltd."
        Public Const CopyRightFrom2020 = "Copyright © 2024 Example Software Ltd."
        Public Const CopyRightFrom2021 = "Copyright © 2024 Example Software Ltd."
        Public Const CopyRightFrom2022 = "Copyright © 2024 Example Software Ltd."
        Public Const CopyRightFrom2023 = "Copyright © 2024 Example Software Ltd."
        Public Const CopyRightFrom2024 = "Copyright © 2024 Example Software Ltd."

        ''' <summary>
        ''' Being private, the constructor blocks instances, so members are reached only through the
        ''' class name.
        ''' </summary>
        Private Sub New()
            'hide default constructor
        End Sub
    End Class
End Namespace
