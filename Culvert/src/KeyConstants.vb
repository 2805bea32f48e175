''' <summary>
''' Defines fixed string names as public constants: five DEF_ group names, then key names grouped by
''' prefix for general, view, AutoCAD, MRU and plot settings. No logic runs here. Because these are
''' module members, code anywhere in the project can use them without the module name. Because they
''' are Const, their values are fixed at compile time.
''' </summary>
Module KeyConstants

    ''' <summary>
    ''' The five DEF_ names correspond by name to the key groups below (general, view, plot,
    ''' AutoCAD, MRU). That pairing rests only on the prefixes; nothing in this module enforces
    ''' which keys belong to which group name.
    ''' </summary>
    Public Const DEF_General As String = "DEF_General"
    Public Const DEF_ViewPref = "DEF_ViewPreferences"
    Public Const DEF_PLOTPref As String = "DEF_PlotPreferences"
    Public Const DEF_ACADPref As String = "DEF_AutoCADPreferences"
    Public Const DEF_MRU As String = "DEF_MRU"

    ' GENERAL
    Public Const GENERAL_DataDir As String = "DataDir"
    Public Const GENERAL_Version As String = "Version"
    Public Const GENERAL_StdSpecFile As String = "StdSpecFile"
    Public Const GENERAL_NonStdSpecFile As String = "NonStdSpecFile"
    ''' <summary>
    ''' The window key values carry a MainWindow prefix that the constant names drop. Code using
    ''' these constants receives the literal text, so the string is what must stay stable, while the
    ''' constant name can be renamed freely.
    ''' </summary>
    Public Const GENERAL_WindowTop As String = "MainWindowTop"
    Public Const GENERAL_WindowLeft As String = "MainWindowLeft"
    Public Const GENERAL_WindowWidth As String = "MainWindowWidth"
    Public Const GENERAL_WindowHeight As String = "MainWindowHeight"
    Public Const GENERAL_DrbdHeight As String = "MainDrbdHeight"

    ' VIEWPREF
    Public Const VIEWPREF_VertScale As String = "VertScale"
    ''' <summary>
    ''' These values match the text after the VIEWPREF_ prefix. Editing a literal changes the text
    ''' every user of the constant receives, even though the constant name stays the same.
    ''' </summary>
    Public Const VIEWPREF_HorzScale As String = "HorzScale"
    Public Const VIEWPREF_ConstructSlope As String = "ConstructSlope"
    Public Const VIEWPREF_GridSizeX As String = "GridSizeX"
    Public Const VIEWPREF_GridSizeZ As String = "GridSizeZ"
    Public Const VIEWPREF_SnapOn As String = "SnapOn"
    Public Const VIEWPREF_GridOn As String = "GridOn"
    Public Const VIEWPREF_ConstructShow As String = "ConstructShow"

    ' AUTOCAD
    Public Const ACADPREF_GenScaleFactor As String = "General_ScaleFactor"
    Public Const ACADPREF_GenExtraOffset As String = "General_ExtraOffset"
    Public Const ACADPREF_GenHorzGap As String = "General_HorzGap"
    Public Const ACADPREF_GenVertGap As String = "General_VertGap"
    Public Const ACADPREF_GenMaxColumnHt As String = "General_MaxColumnHeight"
    Public Const ACADPREF_CulLayerName As String = "Culvert_Layername"
    ''' <summary>
    ''' This value, Culvert_Colour, is also the value of PLOTPREF_CulColour, and the Datum and
    ''' cross-section colour and line-style strings repeat in the same way. The key text alone
    ''' therefore cannot tell an AutoCAD setting from a plot setting.
    ''' </summary>
    Public Const ACADPREF_CulColour As String = "Culvert_Colour"
    Public Const ACADPREF_CulLineStyle As String = "Culvert_LineStyle"
    Public Const ACADPREF_DescLayerName As String = "Description_Layername"
    Public Const ACADPREF_DescColour As String = "Description_Colour"
    Public Const ACADPREF_DescFont As String = "Description_Font"
    Public Const ACADPREF_DescTextHt As String = "Description_TextHeight"
    Public Const ACADPREF_DatumLayerName As String = "Datum_Layername"
    Public Const ACADPREF_DatumColour As String = "Datum_Colour"
    Public Const ACADPREF_DatumLineStyle As String = "Datum_LineStyle"
    Public Const ACADPREF_DesignXSectLayerName As String = "DesignXSect_Layername"
    Public Const ACADPREF_DesignXSectColour As String = "DesignXSect_Colour"
    Public Const ACADPREF_DesignXSectLineStyle As String = "DesignXSect_LineStyle"
    Public Const ACADPREF_ExistXSectLayerName As String = "ExistXSect_Layername"
    Public Const ACADPREF_ExistXSectColour As String = "ExistXSect_Colour"
    Public Const ACADPREF_ExistXSectLineStyle As String = "ExistXSect_LineStyle"
    Public Const ACADPREF_ReportLayerName As String = "Report_Layername"

    ' MRU
    Public Const MRU_File_1 As String = "MRU_File_1"
    ''' <summary>
    ''' There are exactly four numbered entries, MRU_File_1 to MRU_File_4. Supporting a fifth needs
    ''' a new constant, because nothing here builds the names from an index.
    ''' </summary>
    Public Const MRU_File_2 As String = "MRU_File_2"
    Public Const MRU_File_3 As String = "MRU_File_3"
    Public Const MRU_File_4 As String = "MRU_File_4"

    ' PLOT

    Public Const PLOTPREF_PrinterName As String = "Printer_Name"
    Public Const PLOTPREF_PaperSize As String = "Paper_Size"
    Public Const PLOTPREF_Orientation As String = "Orientation"
    Public Const PLOTPREF_PaperBin As String = "Paper_Bin"
    Public Const PLOTPREF_HorzScaleFactor As String = "Horzontal_ScaleFactor"
    Public Const PlotPREF_VertScaleFactor As String = "Vertical_ScaleFactor"
    Public Const PLOTPREF_HorzGap As String = "HorzGap"
    Public Const PLOTPREF_VertGap As String = "VertGap"
    Public Const PLOTPREF_GridColour As String = "Grid_Colour"
    Public Const PLOTPREF_CulColour As String = "Culvert_Colour"
    Public Const PLOTPREF_CulLineStyle As String = "Culvert_LineStyle"
    Public Const PLOTPREF_CulLineWidth As String = "Culvert_LineWidth"
    Public Const PLOTPREF_FontColour As String = "Font_Colour"
    Public Const PLOTPREF_FontName As String = "Font_Name"
    Public Const PLOTPREF_FontSize As String = "Font_Size"
    Public Const PLOTPREF_FontStyle As String = "Font_Style"
    ''' <summary>
    ''' The Printer_Font_ keys are separate from the Font_ keys above, so the two font groups can
    ''' hold different name, size, style and colour values.
    ''' </summary>
    Public Const PLOTPREF_PrinterFontName As String = "Printer_Font_Name"
    Public Const PLOTPREF_PrinterFontSize As String = "Printer_Font_Size"
    Public Const PLOTPREF_PrinterFontStyle As String = "Printer_Font_Style"
    Public Const PLOTPREF_PrinterFontColour As String = "Printer_Font_Colour"
    Public Const PLOTPREF_DatumColour As String = "Datum_Colour"
    Public Const PLOTPREF_DatumLineStyle As String = "Datum_LineStyle"
    Public Const PLOTPREF_DatumLineWidth As String = "Datum_LineWidth"
    Public Const PLOTPREF_DesignXSectColour As String = "DesignXSect_Colour"
    Public Const PLOTPREF_DesignXSectLineStyle As String = "DesignXSect_LineStyle"
    Public Const PLOTPREF_DesignXSectLineWidth As String = "DesignXSect_LineWidth"
    Public Const PLOTPREF_ExistXSectColour As String = "ExistXSect_Colour"
    Public Const PLOTPREF_ExistXSectLineStyle As String = "ExistXSect_LineStyle"
    Public Const PLOTPREF_ExistXSectLineWidth As String = "ExistXSect_LineWidth"
    ''' <summary>
    ''' Subgrade cross-section keys exist only in the plot group. Unlike the design and existing
    ''' cross-sections, they have no matching ACADPREF constants here.
    ''' </summary>
    Public Const PLOTPREF_SubgradeXSectColour As String = "SubgradeXSect_Colour"
    Public Const PLOTPREF_SubgradeXSectLineStyle As String = "SubgradeXSect_LineStyle"
    Public Const PLOTPREF_SubgradeXSectLineWidth As String = "SubgradeXSect_LineWidth"

End Module
