/*
 * Turns a numeric command type ID into an image name and then into vector path data. For GD&T
 * tolerance commands, a symbol code picks the name instead of the type ID. The same type ID also
 * yields a category and a color string. getImageGeometryPathData(int, int) calls getImageName,
 * which picks one of two int-keyed tables, then getImageGeometryPathData(string), which falls back
 * to the Unknown entry. getImageColorName(int) calls getImageCategory, then
 * getImageColorName(category). The only shared state is three static readonly dictionaries, filled
 * once at type initialization and only read afterward, so no call order is required.
 */
using System.Collections.Generic;
using System;

namespace PcDmisViews.Services
{
    /// <summary>
    /// This class provides services to obtain image data based on command type IDs
    /// </summary>
    public static class DynamicInspectionCommandImageService
    {
        // DMIS_GDT_SYM enumeration. Need historically consistent values
        private enum GdtSymbolEnum
        {
            /// <summary>
            /// Only this member and three others (temperature, translation modifier, left bracket)
            /// carry explicit values. Each other member takes the previous value plus one, and the
            /// trailing hex comments record the results. Inserting or removing a member without an
            /// explicit value renumbers every member after it, up to the next explicit one.
            /// GDTSymbolToImageNameDictionary would then key its images by shifted integers,
            /// because callers pass raw symbol integers to getImageName and never the enum itself.
            /// </summary>
            GDTSYM_STRAIGHTNESS					//	0x2300
            = 0x2300,
            /// <summary>
            /// Worked value: 0x2300 + 1 = 0x2301. All members through GDTSYM_2D_RADIUS_GAGE
            /// continue this gap-free run, so the thirty-two members from straightness onward cover
            /// 0x2300 to 0x231f.
            /// </summary>
            GDTSYM_FLATNESS						//	0x2301
                ,
            GDTSYM_CIRCULARITY					//	0x2302
                ,
            GDTSYM_CYLINDRICITY					//	0x2303
                ,
            GDTSYM_PROFILE_LINE					//	0x2304
                ,
            GDTSYM_PROFILE						//	0x2305
                ,
            /// <summary>
            /// GDTSYM_WIDTH (0x2306) maps to Size_Dim. The diameter, sphere diameter, caliper and
            /// 2D radius gage symbols map there too, so these five symbols all draw the same
            /// picture.
            /// </summary>
            GDTSYM_WIDTH						//	0x2306
                ,
            GDTSYM_ANGULARITY					//	0x2307
                ,
            GDTSYM_PERPENDICULARITY				//	0x2308
                ,
            GDTSYM_PARALLELISM					//	0x2309
                ,
            /// <summary>
            /// Worked value: 0x2300 + 10 = 0x230a, which is decimal 8970. getImageName(1303, 8970)
            /// finds this key in the symbol table and returns Position_Dim.
            /// </summary>
            GDTSYM_POSITION						//	0x230a
                ,
            GDTSYM_CONCENTRICITY				//	0x230b
                ,
            GDTSYM_SYMMETRY						//	0x230c
                ,
            GDTSYM_CRUNOUT						//	0x230d
                ,
            GDTSYM_RUNOUT						//	0x230e
                ,
            /// <summary>
            /// GDTSYM_MMC through GDTSYM_FREESTATE (0x230f to 0x2314) have no entry in
            /// GDTSymbolToImageNameDictionary. A tolerance command carrying one of these symbols
            /// gets a null image name from getImageName, and getImageGeometryPathData then draws
            /// the Unknown geometry.
            /// </summary>
            GDTSYM_MMC							//	0x230f
                ,
            GDTSYM_LMC							//	0x2310
                ,
            GDTSYM_RFS							//	0x2311
                ,
            GDTSYM_PROJECTED_ZONE				//	0x2312
                ,
            GDTSYM_TANGPLANE					//	0x2313
                ,
            GDTSYM_FREESTATE					//	0x2314
                ,
            /// <summary>
            /// 0x2300 + 21 = 0x2315. Like the width symbol, this maps to Size_Dim in the symbol
            /// table.
            /// </summary>
            GDTSYM_DIAM							//	0x2315
                ,
            GDTSYM_COAXIALITY					//	0x2316
                ,
            GDTSYM_DISTANCE						//	0x2317
                ,
            GDTSYM_ANGLE						//	0x2318
                ,
            /// <summary>
            /// GDTSYM_PLUSMINUS (0x2319) and GDTSYM_BLANK (0x231a) are also absent from the symbol
            /// image table and resolve to the Unknown geometry when passed with a tolerance
            /// command.
            /// </summary>
            GDTSYM_PLUSMINUS					//	0x2319
                ,
            GDTSYM_BLANK						//	0x231a
                ,
            GDTSYM_SPHERE_DIAM					//	0x231b
                ,
            GDTSYM_LOCATION						//	0x231c
                ,
            /// <summary>
            /// 0x231d maps to KeyIn_Dim, the same image that the DIMENSION_KEYIN type ID (1113)
            /// gets from the type table. The two lookups agree on this image even though they use
            /// different keys.
            /// </summary>
            GDTSYM_KEYIN						//	0x231d
                ,
            GDTSYM_CALIPER						//	0x231e
                ,
            GDTSYM_2D_RADIUS_GAGE				//	0x231f
                ,
            /// <summary>
            /// The explicit 0x233f leaves 0x2320 through 0x233e unassigned in this enum. The next
            /// three members continue from it without values of their own, as 0x2340, 0x2341 and
            /// 0x2342. This symbol maps to ReadTemperature_Dim, the name the four temperature
            /// command types also receive from the type table.
            /// </summary>
            GDTSYM_TEMPERATURE					//	0x233f
            = 0x233f,
            GDTSYM_CONTINUOUS_FEATURE			//	0x2340
                ,
            GDTSYM_SPOT_FACE					//	0x2341
                ,
            /// <summary>
            /// 0x2342 is reached by counting up from the explicit 0x233f and maps to
            /// Straightness_Dim in the symbol table.
            /// </summary>
            GDTSYM_STATISTICAL_TOLERANCE		//	0x2342
                ,
            /// <summary>
            /// Explicit again, so 0x2343 through 0x2348 are skipped. This member is therefore not
            /// the previous value plus one.
            /// </summary>
            GDTSYM_TRANSLATION_MODIFIER			//	0x2349
            = 0x2349,
            /// <summary>
            /// The explicit 0x2350 restarts the count, and the three members after it become
            /// 0x2351, 0x2352 and 0x2353 in order. The roughness and dynamic profile values are
            /// keys in the symbol table, mapping to Roughness_Dim and ProfileSurface_Dim.
            /// </summary>
            GDTSYM_LEFTBRACKET_WITH_FRAME		//	0x2350
            = 0x2350,
            GDTSYM_RIGHTBRACKET_WITH_FRAME		//	0x2351
                ,
            GDTSYM_ROUGHNESS_EVALUATION			//	0x2352
                ,
            /// <summary>
            /// Last member; the trailing comma is legal C# and lets a symbol be appended without
            /// editing this line. An appended member without an explicit value would become 0x2354.
            /// </summary>
            GDTSYM_DYNAMIC_PROFILE				//	0x2353
                ,
        }

        // DMIS_CNOM_TYPE 
        private enum CommandTypeEnum
        {
            /* GENERIC_CONSTRUCTION */
            GENERIC_CONSTRUCTION = 597					// 597

            /* CONSTRUCTED POINTS */
            , CONST_ORIG_POINT = 510						// 510
            , CONST_OFF_POINT = 511						// 511
            , CONST_PROJ_POINT = 512						// 512
            , CONST_MID_POINT = 513						// 513
            , CONST_DROP_POINT = 514						// 514
            , CONST_PIERCE_POINT = 515					// 515
            , CONST_INT_POINT = 516						// 516
            , CONST_CAST_POINT = 517						// 517
            , CONST_CORNER_POINT = 518						// 518
            , CONST_VECT_DIST_POINT = 519					// 519
            , CONST_TERTIARY_DATUM_POINT = 558				// 558
            , CONST_EXTRACTED_EDGE_POINT = 559				// 559
            , CONST_EXTREME_POINT = 3000						// 3000
            , CONST_EXTRACTED_SURFACE_POINT = 3001			// 3001

            /*  Constructed Spheres */
            , CONST_BFRE_SPHERE = 530						// 530
            , CONST_BF_SPHERE = 531						// 531
            , CONST_PROJ_SPHERE = 532						// 532
            , CONST_REV_SPHERE = 533						// 533
            , CONST_CAST_SPHERE = 534						// 534
            , CONST_EXTRACTED_SPHERE = 3008					// 3008

            /*  Constructed Slots */
            , CONST_ROUND_SLOT = 505						// 505
            , CONST_BF_SLOT = 506							// 506
            , CONST_BFRE_SLOT = 507						// 507
            , CONST_PROJ_SLOT = 508						// 508 
            , CONST_CAST_SLOT = 509						// 509
            , CONST_EXTRACTED_ROUND_SLOT = 3004				// 3004

            /*  Constructed Square Slots */
            , CONST_BF_SQSLOT = 590						// 590
            , CONST_BFRE_SQSLOT = 591						// 591
            , CONST_PROJ_SQSLOT = 592						// 592
            , CONST_CAST_SQSLOT = 593						// 593
            , CONST_EXTRACTED_SQUARE_SLOT = 3005				// 3005

            /*  Constructed Lines */
            , CONST_SCAN_SEG_LINE = 539					// 539
            , CONST_BFRE_LINE = 540						// 540
            , CONST_BF_LINE = 541							// 541
            , CONST_PROJ_LINE = 542						// 542
            , CONST_REV_LINE = 543							// 543
            , CONST_MID_LINE = 544							// 544
            , CONST_CAST_LINE = 545						// 545
            , CONST_INT_LINE = 546							// 546
            , CONST_OFF_LINE = 547							// 547
            , CONST_ALN_LINE = 548							// 548
            , CONST_PRTO_LINE = 549						// 549
            , CONST_PLTO_LINE = 550						// 550
            , CONST_SECONDARY_DATUM_LINE = 557				// 557

            /*  Constructed Planes */
            , CONST_TRANSLATED_PLANE = 569				// 569
            , CONST_BFRE_PLANE = 570						// 570
            , CONST_BF_PLANE = 571							// 571
            , CONST_REV_PLANE = 572						// 572
            , CONST_MID_PLANE = 573						// 573
            , CONST_CAST_PLANE = 574						// 574
            , CONST_OFF_PLANE = 575						// 575
            , CONST_ALN_PLANE = 576						// 576
            , CONST_PRTO_PLANE = 577						// 577
            , CONST_PLTO_PLANE = 578						// 578
            , CONST_PRIMARY_DATUM = 579					// 579
            , CONST_EXTRACTED_PLANE = 3002					// 3002

            , TOTALCONSTRUCTPLANE = 12					// 12

            /*  Constructed Cones */
            , CONST_BFRE_CONE = 551						// 551
            , CONST_BF_CONE = 552							// 552
            , CONST_PROJ_CONE = 553						// 553
            , CONST_REV_CONE = 554							// 554
            , CONST_CAST_CONE = 555						// 555
            , CONST_EXTRACTED_CONE = 3006					// 3006

            /*  Construct Cylinders */
            , CONST_BFRE_CYLINDER = 560					// 560
            , CONST_BF_CYLINDER = 561						// 561
            , CONST_PROJ_CYLINDER = 562					// 562
            , CONST_REV_CYLINDER = 563						// 563
            , CONST_CAST_CYLINDER = 564					// 564
            , CONST_EXTRACTED_CYLINDER = 3007				// 3007

            /* Constructed Ellipses */
            , CONST_BFRE_ELLIPSE = 580					// 580
            , CONST_BF_ELLIPSE = 581						// 581
            , CONST_PROJ_ELLIPSE = 582						// 582
            , CONST_REV_ELLIPSE = 583						// 583
            , CONST_CAST_ELLIPSE = 584					// 584
            , CONST_INT_ELLIPSE = 585						// 585

            /*  Constructed Circles */
            , CONST_BFRE_CIRCLE = 520						// 520
            , CONST_BF_CIRCLE = 521						// 521
            , CONST_PROJ_CIRCLE = 522						// 522
            , CONST_REV_CIRCLE = 523						// 523
            , CONST_CONE_CIRCLE = 524						// 524
            , CONST_CAST_CIRCLE = 525						// 525
            , CONST_INT_CIRCLE = 526						// 526
            , CONST_SCAN_SEG_ARC = 527						// 527
            , CONST_MIN_CIRCLE_SCAN = 528					// 528
            , CONST_TANLINES_CIRCLE = 529					// 529
            , CONST_TANCIRCLES_CIRCLE = 536				// 536
            , CONST_SPHERE_CIRCLE = 537					// 537
            , CONST_CYLINDER_CIRCLE = 538					// 538
            , CONST_EXTRACTED_CIRCLE = 3003					// 3003

            // DCC scans
            , DCCLinearOpen = 10066			//N_DMIS_CMD_SCANLINEAR starting point
            , DCCLinearClose = 10067
            , DCCPatch = 10068		// N_DMIS_CMD_SCANPATCH starting point
            , DCCPerimeterScan = 10069	// N_DMIS_CMD_SCANSURFACE starting point
            , DCCFreeFormScan = 10070
            , DCCSectionScan = 10071
            , DCCRotaryScan = 10072
            , DCCUVScan = 10073
            , DCCGridScan = 10074
            // dcc related probe commands
            , DCCHProbe = 10103 // n_dmis_cmd_hprobe
            , DCCManualTTP = 10104   //N_DMIS_CMD_DOUBLE_HIT_TTP starting point

            // Auto features
            , CONTACT_VECTOR_POINT_FEATURE = 602
            , CONTACT_SURFACE_POINT_FEATURE = 603
            , CONTACT_EDGE_POINT_FEATURE = 604
            , CONTACT_ANGLE_POINT_FEATURE = 605
            , CONTACT_CORNER_POINT_FEATURE = 606
            , CONTACT_HIGH_POINT_FEATURE = 607
            ,CONTACT_CIRCLE_FEATURE = 612
            , CONTACT_SPHERE_FEATURE = 613
            , CONTACT_LINE_FEATURE = 614
            , CONTACT_CONE_FEATURE = 615
            , CONTACT_CYLINDER_FEATURE = 616
            , CONTACT_PLANE_FEATURE = 617
            , CONTACT_SLOT_ROUND_FEATURE = 618
            , CONTACT_SLOT_SQUARE_FEATURE = 619
            , CONTACT_ELLIPSE_FEATURE = 621
            , CONTACT_SLOT_NOTCH_FEATURE = 622
            , CONTACT_BLOB_FEATURE = 626
            , CONTACT_POLYGON_FEATURE = 627
            , FEATURE_CONTROL_FRAME = 184 // CMD_TYPE_FEATURE_CNTL_FRAME
            , TEMPERATURE_X = 405				// Temperature X-axis command.	          DATA: See dmis.h DMIS_GDT_SYM values for the current symbol value.  CMD_TYPE_READ_TEMPERATURE 
            , TEMPERATURE_Y = 406				// Temperature Y-axis command.	          DATA: See dmis.h DMIS_GDT_SYM values for the current symbol value.  CMD_TYPE_READ_TEMPERATURE 
            , TEMPERATURE_Z = 407				// Temperature Z-axis command.	          DATA: See dmis.h DMIS_GDT_SYM values for the current symbol value.  CMD_TYPE_READ_TEMPERATURE 
            , TEMPERATURE_PART = 408				// Temperature Part-axis command.      DATA: See dmis.h DMIS_GDT_SYM values for the current symbol value.  CMD_TYPE_READ_TEMPERATURE 

            , DIMENSION_START_LOCATION = 1000
            , DIMENSION_END_LOCATION = 1001
            , DIMENSION_X_LOCATION = 1002
            , DIMENSION_Y_LOCATION = 1003
            , DIMENSION_Z_LOCATION = 1004
            , DIMENSION_D_LOCATION = 1005
            , DIMENSION_R_LOCATION = 1006
            , DIMENSION_A_LOCATION = 1007
            , DIMENSION_T_LOCATION = 1008
            , DIMENSION_PR_LOCATION = 1009
            , DIMENSION_PA_LOCATION = 1010
            , DIMENSION_V_LOCATION = 1011
            , DIMENSION_L_LOCATION = 1012
            , DIMENSION_PD_LOCATION = 1013
            , DIMENSION_RT_LOCATION = 1014
            , DIMENSION_S_LOCATION = 1015
            , DIMENSION_RS_LOCATION = 1016
            , DIMENSION_H_LOCATION = 1017
            , DIMENSION_FLATNESS_LOCATION = 1018
            , DIMENSION_ROUNDNESS_LOCATION = 1019
            , DIMENSION_STRAIGHTNESS_LOCATION = 1020
            , DIMENSION_STRAIGHTNESS = 1100
            , DIMENSION_CIRCULARITY = 1101
            , DIMENSION_ROUNDNESS = DIMENSION_CIRCULARITY	/* synonym of DIMENSION_CIRCULARITY */
            , DIMENSION_FLATNESS = 1102
            , DIMENSION_PERPENDICULARITY = 1103
            , DIMENSION_PARALLELISM = 1104
            , DIMENSION_PROFILE_SURFACE = 1105
            , DIMENSION_3D_DISTANCE = 1106
            , DIMENSION_2D_DISTANCE = 1107
            , DIMENSION_3D_ANGLE = 1108
            , DIMENSION_2D_ANGLE = 1109
            , DIMENSION_TOTAL_RUNOUT = 1110
            , DIMENSION_CONCENTRICITY = 1111
            , DIMENSION_ANGULARITY = 1112
            , DIMENSION_KEYIN = 1113
            , DIMENSION_COAXIALITY = 1114
            , DIMENSION_SYMMETRY = 1115
            , DIMENSION_CYLINDRICITY = 1116
            , DIMENSION_CIRCULAR_RUNOUT = 1117
            , DIMENSION_PROFILE_LINE = 1118
            , DIMENSION_ROUGHNESS = 1121
            , DIMENSION_TRUE_START_POSITION = 1200
            , DIMENSION_TRUE_END_POSITION = 1201
            , DIMENSION_TRUE_X_LOCATION = 1202
            , DIMENSION_TRUE_Y_LOCATION = 1203
            , DIMENSION_TRUE_Z_LOCATION = 1204
            , DIMENSION_TRUE_DD_LOCATION = 1205
            , DIMENSION_TRUE_DF_LOCATION = 1206
            , DIMENSION_TRUE_PR_LOCATION = 1207
            , DIMENSION_TRUE_PA_LOCATION = 1208
            , DIMENSION_TRUE_DIAM_LOCATION = 1209
            , DIMENSION_TRUE_LD_LOCATION = 1210
            , DIMENSION_TRUE_WD_LOCATION = 1211
            , DIMENSION_TRUE_LF_LOCATION = 1212
            , DIMENSION_TRUE_WF_LOCATION = 1213
            , DIMENSION_TRUE_D1_LOCATION = 1214
            , DIMENSION_TRUE_D2_LOCATION = 1215
            , DIMENSION_TRUE_D3_LOCATION = 1216
            , DIMENSION_TRUE_FLATNESS_LOCATION = 1217
            , DIMENSION_TRUE_ROUNDNESS_LOCATION = 1218
            , DIMENSION_TRUE_STRAIGHTNESS_LOCATION = 1219
            , DIMENSION_TRUE_LOCATION = 1220
            , ASME_TOLERANCE_COMMAND = 1302
            , ISO_TOLERANCE_COMMAND = 1303

            , ISO_SIZE_COMMAND = 1320
            , ASME_SIZE_COMMAND = 1321
            , GAGE_FEATURE = 2121
            , SECTION_2DRADIUS = 2027
        };

        /// <summary>
        /// Public category type returned by getImageCategory and accepted by getImageColorName.
        /// Members carry implicit values 0 through 6 in declaration order, so None is also
        /// default(CommandCategoryEnum). Inserting a member renumbers those after it for any caller
        /// that stores the integer rather than the name.
        /// </summary>
        public enum CommandCategoryEnum
        {
            /// <summary>
            /// Returned by getImageCategory for any type ID it does not list, such as
            /// FEATURE_CONTROL_FRAME (184) or zero. getImageColorName colors it Gray.
            /// </summary>
            None,
            /// <summary>
            /// Produced for the CONST_ types, GENERIC_CONSTRUCTION and TOTALCONSTRUCTPLANE.
            /// </summary>
            Constructed_Feature,
            /// <summary>
            /// getImageCategory never returns this member. getImageColorName still accepts it and
            /// colors it like Auto_Feature.
            /// </summary>
            Measured_Feature,
            /// <summary>
            /// Produced for the contact auto features and, in the same way, for the DCC scan and
            /// probe IDs.
            /// </summary>
            Auto_Feature,
            /// <summary>
            /// getImageCategory never produces this member, because it sends the DCC scan IDs to
            /// Auto_Feature. The color is the same either way, since both members share one case
            /// group in getImageColorName.
            /// </summary>
            DccScan,
            /// <summary>
            /// Covers the location, form, orientation and size dimension IDs, the temperature
            /// reads, the ISO and ASME size commands, SECTION_2DRADIUS and GAGE_FEATURE. All of
            /// them are colored Red.
            /// </summary>
            Legacy_Dimension,
            /// <summary>
            /// Only ASME_TOLERANCE_COMMAND (1302) and ISO_TOLERANCE_COMMAND (1303) land here. These
            /// are also the two type IDs whose image name comes from the GD&amp;T symbol rather
            /// than from the type ID.
            /// </summary>
            Geotol_Dimension,
        }

        /// <summary>
        /// getImageName reads this table only when the type ID is 1302 or 1303. Keys are
        /// GdtSymbolEnum values cast to int, so they match the raw symbol integer the caller
        /// passes. Several symbols share one name, and every name here is a key in
        /// CommandTypeImageDictionary. A duplicate key in this initializer would make Add throw
        /// during static initialization. Every later use of the class would then fail with
        /// TypeInitializationException.
        /// </summary>
        private static readonly System.Collections.Generic.Dictionary<int, string> GDTSymbolToImageNameDictionary =
            new System.Collections.Generic.Dictionary<int, string>()
            {
                {(int)GdtSymbolEnum.GDTSYM_STRAIGHTNESS, "Straightness_Dim" },
                {(int)GdtSymbolEnum.GDTSYM_FLATNESS, "Flatness_Dim" },
                {(int)GdtSymbolEnum.GDTSYM_CIRCULARITY, "Circularity_Dim" },
                {(int)GdtSymbolEnum.GDTSYM_CYLINDRICITY, "Cylindricity_Dim" },
                {(int)GdtSymbolEnum.GDTSYM_PROFILE_LINE, "ProfileLine_Dim" },
                {(int)GdtSymbolEnum.GDTSYM_PROFILE, "ProfileSurface_Dim" },
                {(int)GdtSymbolEnum.GDTSYM_WIDTH, "Size_Dim" },
                {(int)GdtSymbolEnum.GDTSYM_ANGULARITY, "Angularity_Dim" },
                {(int)GdtSymbolEnum.GDTSYM_PERPENDICULARITY, "Perpendicularity_Dim" },
                {(int)GdtSymbolEnum.GDTSYM_PARALLELISM, "Parallelism_Dim" },
                {(int)GdtSymbolEnum.GDTSYM_POSITION, "Position_Dim" },
                {(int)GdtSymbolEnum.GDTSYM_CONCENTRICITY, "Concentricity_Dim" },
                {(int)GdtSymbolEnum.GDTSYM_SYMMETRY, "Symmetry_Dim" },
                {(int)GdtSymbolEnum.GDTSYM_CRUNOUT, "CircularRunOut_Dim" },
                {(int)GdtSymbolEnum.GDTSYM_RUNOUT, "TotalRunOut_Dim" },
                {(int)GdtSymbolEnum.GDTSYM_DIAM, "Size_Dim" },
                {(int)GdtSymbolEnum.GDTSYM_COAXIALITY, "Coaxiality_Dim" },
                {(int)GdtSymbolEnum.GDTSYM_DISTANCE, "Distance_Dim" },
                {(int)GdtSymbolEnum.GDTSYM_ANGLE, "Angle_Dim" },
                {(int)GdtSymbolEnum.GDTSYM_SPHERE_DIAM, "Size_Dim" },
                {(int)GdtSymbolEnum.GDTSYM_LOCATION, "Location_Dim" },
                {(int)GdtSymbolEnum.GDTSYM_KEYIN, "KeyIn_Dim" },
                {(int)GdtSymbolEnum.GDTSYM_CALIPER, "Size_Dim" },
                {(int)GdtSymbolEnum.GDTSYM_2D_RADIUS_GAGE, "Size_Dim" },
                {(int)GdtSymbolEnum.GDTSYM_TEMPERATURE, "ReadTemperature_Dim" },
                {(int)GdtSymbolEnum.GDTSYM_STATISTICAL_TOLERANCE, "Straightness_Dim" },
                {(int)GdtSymbolEnum.GDTSYM_ROUGHNESS_EVALUATION, "Roughness_Dim" },
                {(int)GdtSymbolEnum.GDTSYM_DYNAMIC_PROFILE, "ProfileSurface_Dim" }
            };

        /// <summary>
        /// getImageName reads this table for every type ID other than 1302 and 1303. Many IDs
        /// collapse onto one shape name; for example, every constructed and contact plane type
        /// yields Plane. Every value is a key in CommandTypeImageDictionary, so a hit here always
        /// reaches real geometry. DIMENSION_ROUNDNESS has the same integer as
        /// DIMENSION_CIRCULARITY, so only one of them can be a key. TOTALCONSTRUCTPLANE (12) and
        /// FEATURE_CONTROL_FRAME (184) are not keys, so they yield a null name.
        /// </summary>
        private static readonly System.Collections.Generic.Dictionary<int, string> CommandTypeToImageNameDictionary =
            new System.Collections.Generic.Dictionary<int, string>()
            {
                //Slots
                {(int)CommandTypeEnum.GENERIC_CONSTRUCTION, "ConstructedGeneric" },
                {(int)CommandTypeEnum.CONST_ROUND_SLOT, "Slot" },
                {(int)CommandTypeEnum.CONST_BF_SLOT, "Slot" },
                {(int)CommandTypeEnum.CONST_BFRE_SLOT, "Slot" },
                {(int)CommandTypeEnum.CONST_PROJ_SLOT, "Slot" },
                {(int)CommandTypeEnum.CONST_CAST_SLOT, "Slot" },
                {(int)CommandTypeEnum.CONST_EXTRACTED_ROUND_SLOT, "Slot" },
                {(int)CommandTypeEnum.CONST_BF_SQSLOT, "Slot" },
                {(int)CommandTypeEnum.CONST_BFRE_SQSLOT, "Slot" },
                {(int)CommandTypeEnum.CONST_PROJ_SQSLOT, "Slot" },
                {(int)CommandTypeEnum.CONST_CAST_SQSLOT, "Slot" },
                {(int)CommandTypeEnum.CONST_EXTRACTED_SQUARE_SLOT, "Slot" },
                //Spheres
                {(int) CommandTypeEnum.CONST_BFRE_SPHERE, "Sphere" },
                {(int) CommandTypeEnum.CONST_BF_SPHERE, "Sphere" },
                {(int) CommandTypeEnum.CONST_PROJ_SPHERE, "Sphere" },
                {(int) CommandTypeEnum.CONST_REV_SPHERE, "Sphere" },
                {(int) CommandTypeEnum.CONST_CAST_SPHERE, "Sphere" },
                {(int) CommandTypeEnum.CONST_EXTRACTED_SPHERE, "Sphere" },
                //Ellipses
                {(int) CommandTypeEnum.CONST_BFRE_ELLIPSE, "Ellipse" },
                {(int) CommandTypeEnum.CONST_BF_ELLIPSE, "Ellipse" },
                {(int) CommandTypeEnum.CONST_PROJ_ELLIPSE, "Ellipse" },
                {(int) CommandTypeEnum.CONST_REV_ELLIPSE, "Ellipse" },
                {(int) CommandTypeEnum.CONST_CAST_ELLIPSE, "Ellipse" },
                {(int) CommandTypeEnum.CONST_INT_ELLIPSE, "Ellipse" },
                //Points
                {(int) CommandTypeEnum.CONST_ORIG_POINT, "VectorPoint" },
                {(int) CommandTypeEnum.CONST_OFF_POINT, "VectorPoint" },
                {(int) CommandTypeEnum.CONST_PROJ_POINT, "VectorPoint" },
                {(int) CommandTypeEnum.CONST_MID_POINT, "VectorPoint" },
                {(int) CommandTypeEnum.CONST_DROP_POINT, "VectorPoint" },
                {(int) CommandTypeEnum.CONST_PIERCE_POINT, "VectorPoint" },
                {(int) CommandTypeEnum.CONST_INT_POINT, "VectorPoint" },
                {(int) CommandTypeEnum.CONST_CAST_POINT, "VectorPoint" },
                {(int) CommandTypeEnum.CONST_CORNER_POINT, "VectorPoint" },
                {(int) CommandTypeEnum.CONST_VECT_DIST_POINT, "VectorPoint" },
                {(int) CommandTypeEnum.CONST_TERTIARY_DATUM_POINT, "VectorPoint" },
                {(int) CommandTypeEnum.CONST_EXTRACTED_EDGE_POINT, "VectorPoint" },
                {(int) CommandTypeEnum.CONST_EXTREME_POINT, "VectorPoint" },
                {(int) CommandTypeEnum.CONST_EXTRACTED_SURFACE_POINT, "VectorPoint" },
                //Lines
                {(int) CommandTypeEnum.CONST_SCAN_SEG_LINE, "Line" },
                {(int) CommandTypeEnum.CONST_BFRE_LINE, "Line" },
                {(int) CommandTypeEnum.CONST_BF_LINE, "Line" },
                {(int) CommandTypeEnum.CONST_PROJ_LINE, "Line" },
                {(int) CommandTypeEnum.CONST_REV_LINE, "Line" },
                {(int) CommandTypeEnum.CONST_MID_LINE, "Line" },
                {(int) CommandTypeEnum.CONST_CAST_LINE, "Line" },
                {(int) CommandTypeEnum.CONST_INT_LINE, "Line" },
                {(int) CommandTypeEnum.CONST_OFF_LINE, "Line" },
                {(int) CommandTypeEnum.CONST_ALN_LINE, "Line" },
                {(int) CommandTypeEnum.CONST_PRTO_LINE, "Line" },
                {(int) CommandTypeEnum.CONST_PLTO_LINE, "Line" },
                {(int) CommandTypeEnum.CONST_SECONDARY_DATUM_LINE, "Line" },
                //Planes
                {(int) CommandTypeEnum.CONST_TRANSLATED_PLANE, "Plane"},
                {(int) CommandTypeEnum.CONST_BFRE_PLANE, "Plane"},
                {(int) CommandTypeEnum.CONST_BF_PLANE, "Plane"},
                {(int) CommandTypeEnum.CONST_REV_PLANE, "Plane"},
                {(int) CommandTypeEnum.CONST_MID_PLANE, "Plane"},
                {(int) CommandTypeEnum.CONST_CAST_PLANE, "Plane"},
                {(int) CommandTypeEnum.CONST_OFF_PLANE, "Plane"},
                {(int) CommandTypeEnum.CONST_ALN_PLANE, "Plane"},
                {(int) CommandTypeEnum.CONST_PRTO_PLANE, "Plane"},
                {(int) CommandTypeEnum.CONST_PLTO_PLANE, "Plane"},
                {(int) CommandTypeEnum.CONST_PRIMARY_DATUM, "Plane"},
                {(int) CommandTypeEnum.CONST_EXTRACTED_PLANE, "Plane"},
                //Cones
                {(int) CommandTypeEnum.CONST_BFRE_CONE, "Cone" },
                {(int) CommandTypeEnum.CONST_BF_CONE, "Cone" },
                {(int) CommandTypeEnum.CONST_PROJ_CONE, "Cone" },
                {(int) CommandTypeEnum.CONST_REV_CONE, "Cone" },
                {(int) CommandTypeEnum.CONST_CAST_CONE, "Cone" },
                {(int) CommandTypeEnum.CONST_EXTRACTED_CONE, "Cone" },
                //Cylinders
                {(int) CommandTypeEnum.CONST_BFRE_CYLINDER, "Cylinder" },
                {(int) CommandTypeEnum.CONST_BF_CYLINDER, "Cylinder" },
                {(int) CommandTypeEnum.CONST_PROJ_CYLINDER, "Cylinder" },
                {(int) CommandTypeEnum.CONST_REV_CYLINDER, "Cylinder" },
                {(int) CommandTypeEnum.CONST_CAST_CYLINDER, "Cylinder" },
                {(int) CommandTypeEnum.CONST_EXTRACTED_CYLINDER, "Cylinder" },
                //Circles
                {(int) CommandTypeEnum.CONST_BFRE_CIRCLE, "Circle" },
                {(int) CommandTypeEnum.CONST_BF_CIRCLE, "Circle" },
                {(int) CommandTypeEnum.CONST_PROJ_CIRCLE, "Circle" },
                {(int) CommandTypeEnum.CONST_REV_CIRCLE, "Circle" },
                {(int) CommandTypeEnum.CONST_CONE_CIRCLE, "Circle" },
                {(int) CommandTypeEnum.CONST_CAST_CIRCLE, "Circle" },
                {(int) CommandTypeEnum.CONST_INT_CIRCLE, "Circle" },
                {(int) CommandTypeEnum.CONST_SCAN_SEG_ARC, "Circle" },
                {(int) CommandTypeEnum.CONST_MIN_CIRCLE_SCAN, "Circle" },
                {(int) CommandTypeEnum.CONST_TANLINES_CIRCLE, "Circle" },
                {(int) CommandTypeEnum.CONST_TANCIRCLES_CIRCLE, "Circle" },
                {(int) CommandTypeEnum.CONST_SPHERE_CIRCLE, "Circle" },
                {(int) CommandTypeEnum.CONST_CYLINDER_CIRCLE, "Circle" },
                {(int) CommandTypeEnum.CONST_EXTRACTED_CIRCLE, "Circle" },
                //DCC Scans
                {(int) CommandTypeEnum.DCCLinearOpen, "Scan" },
                {(int) CommandTypeEnum.DCCLinearClose, "Scan" },
                {(int) CommandTypeEnum.DCCPatch, "Scan" },
                {(int) CommandTypeEnum.DCCPerimeterScan, "Scan" },
                {(int) CommandTypeEnum.DCCFreeFormScan, "Scan" },
                {(int) CommandTypeEnum.DCCSectionScan, "Scan" },
                {(int) CommandTypeEnum.DCCRotaryScan, "Scan" },
                {(int) CommandTypeEnum.DCCUVScan, "Scan" },
                {(int) CommandTypeEnum.DCCGridScan, "Scan" },
                {(int) CommandTypeEnum.DCCHProbe, "Scan" },
                {(int) CommandTypeEnum.DCCManualTTP, "Scan" },
                //Auto features
                {(int) CommandTypeEnum.CONTACT_VECTOR_POINT_FEATURE, "VectorPoint" },
                {(int) CommandTypeEnum.CONTACT_SURFACE_POINT_FEATURE, "SurfacePoint" },
                {(int) CommandTypeEnum.CONTACT_EDGE_POINT_FEATURE, "EdgePoint" },
                {(int) CommandTypeEnum.CONTACT_ANGLE_POINT_FEATURE, "AnglePoint" },
                {(int) CommandTypeEnum.CONTACT_CORNER_POINT_FEATURE, "CornerPoint" },
                {(int) CommandTypeEnum.CONTACT_HIGH_POINT_FEATURE, "HighPoint" },
                {(int) CommandTypeEnum.CONTACT_CIRCLE_FEATURE, "Circle" },
                {(int) CommandTypeEnum.CONTACT_SPHERE_FEATURE, "Sphere" },
                {(int) CommandTypeEnum.CONTACT_LINE_FEATURE, "Line" },
                {(int) CommandTypeEnum.CONTACT_CONE_FEATURE, "Cone" },
                {(int) CommandTypeEnum.CONTACT_CYLINDER_FEATURE, "Cylinder" },
                {(int) CommandTypeEnum.CONTACT_PLANE_FEATURE, "Plane" },
                {(int) CommandTypeEnum.CONTACT_SLOT_ROUND_FEATURE, "Slot" },
                {(int) CommandTypeEnum.CONTACT_SLOT_SQUARE_FEATURE, "Slot" },
                {(int) CommandTypeEnum.CONTACT_ELLIPSE_FEATURE, "Ellipse" },
                {(int) CommandTypeEnum.CONTACT_SLOT_NOTCH_FEATURE, "Notch" },
                {(int) CommandTypeEnum.CONTACT_POLYGON_FEATURE, "Polygon" },
                {(int) CommandTypeEnum.CONTACT_BLOB_FEATURE, "Blob" },
                //Temperature-Dims
                {(int) CommandTypeEnum.TEMPERATURE_X, "ReadTemperature_Dim" },
                {(int) CommandTypeEnum.TEMPERATURE_Y, "ReadTemperature_Dim" },
                {(int) CommandTypeEnum.TEMPERATURE_Z, "ReadTemperature_Dim" },
                {(int) CommandTypeEnum.TEMPERATURE_PART, "ReadTemperature_Dim" },
                //Legacy Dimensions
                {(int) CommandTypeEnum.DIMENSION_START_LOCATION,"Location_Dim" },
                {(int) CommandTypeEnum.DIMENSION_END_LOCATION,"Location_Dim" },
                {(int) CommandTypeEnum.DIMENSION_X_LOCATION,"Location_Dim" },
                {(int) CommandTypeEnum.DIMENSION_Y_LOCATION,"Location_Dim" },
                {(int) CommandTypeEnum.DIMENSION_Z_LOCATION,"Location_Dim" },
                {(int) CommandTypeEnum.DIMENSION_D_LOCATION,"Size_Dim" },
                {(int) CommandTypeEnum.DIMENSION_R_LOCATION,"Size_Dim" },
                {(int) CommandTypeEnum.DIMENSION_A_LOCATION,"Location_Dim" },
                {(int) CommandTypeEnum.DIMENSION_T_LOCATION,"Location_Dim" },
                {(int) CommandTypeEnum.DIMENSION_PR_LOCATION,"Location_Dim" },
                {(int) CommandTypeEnum.DIMENSION_PA_LOCATION,"Location_Dim" },
                {(int) CommandTypeEnum.DIMENSION_V_LOCATION,"Location_Dim" },
                {(int) CommandTypeEnum.DIMENSION_L_LOCATION,"Location_Dim" },
                {(int) CommandTypeEnum.DIMENSION_PD_LOCATION,"Location_Dim" },
                {(int) CommandTypeEnum.DIMENSION_RT_LOCATION,"Location_Dim" },
                {(int) CommandTypeEnum.DIMENSION_S_LOCATION,"Location_Dim" },
                {(int) CommandTypeEnum.DIMENSION_RS_LOCATION,"Location_Dim" },
                {(int) CommandTypeEnum.DIMENSION_H_LOCATION,"Location_Dim" },
                {(int) CommandTypeEnum.DIMENSION_FLATNESS_LOCATION,"Flatness_Dim" },
                {(int) CommandTypeEnum.DIMENSION_ROUNDNESS_LOCATION,"Circularity_Dim" },
                {(int) CommandTypeEnum.DIMENSION_STRAIGHTNESS_LOCATION,"Straightness_Dim" },
                {(int) CommandTypeEnum.DIMENSION_STRAIGHTNESS,"Straightness_Dim" },
                {(int) CommandTypeEnum.DIMENSION_CIRCULARITY,"Circularity_Dim" },
                {(int) CommandTypeEnum.DIMENSION_FLATNESS,"Flatness_Dim" },
                {(int) CommandTypeEnum.DIMENSION_PERPENDICULARITY,"Perpendicularity_Dim" },
                {(int) CommandTypeEnum.DIMENSION_PARALLELISM,"Parallelism_Dim" },
                {(int) CommandTypeEnum.DIMENSION_PROFILE_SURFACE,"ProfileSurface_Dim" },
                {(int) CommandTypeEnum.DIMENSION_3D_DISTANCE,"Distance_Dim" },
                {(int) CommandTypeEnum.DIMENSION_2D_DISTANCE,"Distance_Dim" },
                {(int) CommandTypeEnum.DIMENSION_3D_ANGLE,"Angle_Dim" },
                {(int) CommandTypeEnum.DIMENSION_2D_ANGLE,"Angle_Dim" },
                {(int) CommandTypeEnum.DIMENSION_TOTAL_RUNOUT,"TotalRunOut_Dim" },
                {(int) CommandTypeEnum.DIMENSION_CONCENTRICITY,"Concentricity_Dim" },
                {(int) CommandTypeEnum.DIMENSION_ANGULARITY,"Angularity_Dim" },
                {(int) CommandTypeEnum.DIMENSION_KEYIN,"KeyIn_Dim" },
                {(int) CommandTypeEnum.DIMENSION_COAXIALITY,"Coaxiality_Dim" },
                {(int) CommandTypeEnum.DIMENSION_SYMMETRY,"Symmetry_Dim" },
                {(int) CommandTypeEnum.DIMENSION_CYLINDRICITY,"Cylindricity_Dim" },
                {(int) CommandTypeEnum.DIMENSION_CIRCULAR_RUNOUT,"CircularRunOut_Dim" },
                {(int) CommandTypeEnum.DIMENSION_PROFILE_LINE,"ProfileLine_Dim" },
                {(int) CommandTypeEnum.DIMENSION_ROUGHNESS,"Roughness_Dim" },
                {(int) CommandTypeEnum.DIMENSION_TRUE_START_POSITION,"Position_Dim" },
                {(int) CommandTypeEnum.DIMENSION_TRUE_END_POSITION,"Position_Dim" },
                {(int) CommandTypeEnum.DIMENSION_TRUE_X_LOCATION,"Location_Dim" },
                {(int) CommandTypeEnum.DIMENSION_TRUE_Y_LOCATION,"Location_Dim" },
                {(int) CommandTypeEnum.DIMENSION_TRUE_Z_LOCATION,"Location_Dim" },
                {(int) CommandTypeEnum.DIMENSION_TRUE_DD_LOCATION,"Size_Dim" },
                {(int) CommandTypeEnum.DIMENSION_TRUE_DF_LOCATION,"Size_Dim" },
                {(int) CommandTypeEnum.DIMENSION_TRUE_PR_LOCATION,"Position_Dim" },
                {(int) CommandTypeEnum.DIMENSION_TRUE_PA_LOCATION,"Position_Dim" },
                {(int) CommandTypeEnum.DIMENSION_TRUE_DIAM_LOCATION,"Position_Dim" },
                {(int) CommandTypeEnum.DIMENSION_TRUE_LD_LOCATION,"Position_Dim" },
                {(int) CommandTypeEnum.DIMENSION_TRUE_WD_LOCATION,"Position_Dim" },
                {(int) CommandTypeEnum.DIMENSION_TRUE_LF_LOCATION,"Position_Dim" },
                {(int) CommandTypeEnum.DIMENSION_TRUE_WF_LOCATION,"Position_Dim" },
                {(int) CommandTypeEnum.DIMENSION_TRUE_D1_LOCATION,"Size_Dim" },
                {(int) CommandTypeEnum.DIMENSION_TRUE_D2_LOCATION,"Size_Dim" },
                {(int) CommandTypeEnum.DIMENSION_TRUE_D3_LOCATION,"Size_Dim" },
                {(int) CommandTypeEnum.DIMENSION_TRUE_FLATNESS_LOCATION,"Flatness_Dim" },
                {(int) CommandTypeEnum.DIMENSION_TRUE_ROUNDNESS_LOCATION,"Circularity_Dim" },
                {(int) CommandTypeEnum.DIMENSION_TRUE_STRAIGHTNESS_LOCATION,"Straightness_Dim" },
                {(int) CommandTypeEnum.DIMENSION_TRUE_LOCATION,"Location_Dim" },
                //Geotol-Dims
                {(int) CommandTypeEnum.ASME_TOLERANCE_COMMAND, "Unknown" },
                {(int) CommandTypeEnum.ISO_TOLERANCE_COMMAND, "Unknown" },
                //Size-Dims
                {(int) CommandTypeEnum.ISO_SIZE_COMMAND, "Size_Dim" },
                {(int) CommandTypeEnum.ASME_SIZE_COMMAND, "Size_Dim" },
                {(int) CommandTypeEnum.GAGE_FEATURE, "Caliper" },
                {(int)CommandTypeEnum.SECTION_2DRADIUS, "Section2DRadius" }
            };

        /// <summary>
        /// Maps each image name to path data in the path markup syntax. M moves, L draws a line, C
        /// draws a cubic Bézier, H and V draw horizontal and vertical lines, and Z closes a figure;
        /// lowercase letters such as v are relative. A leading F1 selects the nonzero fill rule,
        /// and strings without it use the parser's default. Most coordinates lie within about 0 to
        /// 24. Keys are compared case-sensitively, and the Unknown key must stay because
        /// getImageGeometryPathData(string) falls back to it.
        /// </summary>
        private static readonly System.Collections.Generic.Dictionary<string, string> CommandTypeImageDictionary = new System.Collections.Generic.Dictionary<string, string>()
        {
            //CONSTRUCT
            { "ConstructedGeneric", "F1 M 2.00014,1.99997L 22.0001,1.99998L 22.0001,22L 2.00002,22L 2.00014,1.99997 Z M 4.00009,3.99998L 4.00002,20L 19.9999,20L 20,4.00001L 4.00009,3.99998 Z M 9.6001,17.8143L 7.02866,15.9285C 7.83939,15.0464 8.68225,14.2035 9.55725,13.4C 9.90724,13.0714 10.1269,12.8643 10.2162,12.7786C 9.94118,12.7464 9.15366,12.6107 7.85367,12.3714C 6.91438,12.1964 6.29652,12.0678 6.00009,11.9857L 6.85724,8.89997C 8.34296,9.4714 9.68225,10.1018 10.8751,10.791C 10.5965,9.03747 10.4572,7.60711 10.4572,6.49997L 13.543,6.49997C 13.543,7.23569 13.393,8.64462 13.093,10.7267C 13.3179,10.6375 13.7822,10.4196 14.4858,10.0732C 15.4465,9.61605 16.3322,9.22497 17.143,8.89997L 18.0001,11.9857C 16.8215,12.2571 15.4572,12.5214 13.9072,12.7786L 15.9858,14.8839C 16.4001,15.3089 16.7287,15.6571 16.9715,15.9285L 14.4001,17.8143L 11.984,14.0803C 11.2912,15.2482 10.4965,16.4928 9.6001,17.8143 Z " },
            { "VectorPoint", "F1 M 12,1.99991L 17,6.99997L 13,7.00005L 13,13L 11,13L 11,7.00005L 7,6.99997L 12,1.99991 Z M 12,14C 9.79083,14 7.99998,15.7909 7.99998,18C 7.99998,20.2092 9.79084,22 12,22C 14.2091,22 16,20.2092 16,18C 16,15.7909 14.2091,14 12,14 Z " },
            { "SurfacePoint", "F1 M 17,3C 18.1046,3 19,3.89542 19,5C 19,6.10457 18.1046,7 17,7C 15.8954,7 15,6.10457 15,5C 15,3.89542 15.8954,3 17,3 Z M 19,17C 20.1046,17 21,17.8954 21,19C 21,20.1046 20.1046,21 19,21C 17.8954,21 17,20.1046 17,19C 17,17.8954 17.8954,17 19,17 Z M 4.99999,13C 6.10456,13 6.99999,13.8954 6.99999,15C 6.99999,16.1046 6.10456,17 4.99999,17C 3.89542,17 2.99999,16.1046 2.99999,15C 2.99999,13.8954 3.89541,13 4.99999,13 Z M 13,9.00015C 10.7908,9.00015 8.99995,10.791 8.99995,13.0002C 8.99995,15.2093 10.7908,17.0001 13,17.0001C 15.2091,17.0001 17,15.2093 17,13.0002C 17,10.791 15.2091,9.00015 13,9.00015 Z " },
            { "EdgePoint", "F1 M 12,14.0001C 9.79086,14.0001 8.00001,15.791 8.00001,18.0001C 8.00001,20.2093 9.79087,22.0001 12,22.0001C 14.2091,22.0001 16,20.2093 16,18.0001C 16,15.791 14.2091,14.0001 12,14.0001 Z M 1.99998,18L 1.99999,2.00003L 22,2.00003L 22,18L 18,18C 18,14.6863 15.3137,12 12,12C 8.68627,12 5.99999,14.6863 5.99999,18L 1.99998,18 Z " },
            { "AnglePoint", "F1 M 5.99999,14C 8.20914,14 9.99999,15.7909 9.99999,18C 9.99999,20.2092 8.20913,22 5.99999,22C 3.79086,22 1.99999,20.2092 1.99999,18C 1.99999,15.7909 3.79085,14 5.99999,14 Z M 22,19L 22,21L 10.0004,21C 10.4371,20.4186 10.75,19.7389 10.9,19L 22,19 Z M 8.69997,2.00002L 10.9,2.00002L 7.52856,13.238C 7.04677,13.0834 6.53311,13 5.99999,13C 5.79311,13 5.58916,13.0126 5.38887,13.037L 8.69997,2.00002 Z M 13.1208,13.1L 10.5,8.08687L 15.5131,5.46606L 14.5996,8.38112C 18.3027,9.49651 21,12.9333 21,17L 19,17C 19,13.8295 16.8921,11.1513 14.0013,10.2903L 13.1208,13.1 Z " },
            { "CornerPoint", "F1 M 5.99999,14C 8.20914,14 9.99999,15.7909 9.99999,18C 9.99999,20.2092 8.20913,22 5.99999,22C 3.79086,22 1.99999,20.2092 1.99999,18C 1.99999,15.7909 3.79084,14 5.99999,14 Z M 22,2L 22,18L 12,18C 12,14.6863 9.31374,12 6.00002,12L 5.99998,2L 22,2 Z " },
            { "HighPoint", "F1 M 16,4C 18.2091,4 20,5.79086 20,8C 20,10.2091 18.2091,12 16,12C 13.7909,12 12,10.2091 12,8C 12,5.79086 13.7908,4 16,4 Z M 16,12C 20,12 22,15 22,15L 22,19C 22,19 20,16 16,16C 12,16 9.99998,18.8906 9.99998,18.8906C 9.99998,18.8906 7.99998,21 3.99998,21C -1.52588e-005,21 1.99998,21 1.99998,21L 1.99998,17C 1.99998,17 0,17 3.99998,17C 7.99998,17 9.49989,15.0001 9.49989,15.0001C 9.49989,15.0001 12,12 16,12 Z " },
            { "Circle", "F1 M 2.00003,2L 22,2L 22,22L 2.00003,22L 2.00003,2 Z M 12,4.00002C 7.5817,4.00002 3.99997,7.58173 3.99997,12C 3.99997,16.4183 7.5817,20 12,20C 16.4182,20 20,16.4183 20,12C 20,7.58173 16.4182,4.00002 12,4.00002 Z " },
            { "Sphere", "F1 M 2.09741,13.4701C 2.70718,17.8433 6.11487,21.3151 10.4439,22C 8.96014,21.4781 7.70111,19.6435 6.97415,17.1139C 4.38242,16.3541 2.53137,15.0263 2.09741,13.4701 Z M 22,11.5249C 21.866,8.96117 20.7767,6.65173 19.0832,4.94914C 17.3895,3.25311 15.0949,2.16259 12.5481,2.02813C 9.90695,2.30702 7.80817,6.69876 7.80817,12.0756C 7.80817,13.433 7.94193,14.7277 8.18445,15.9093C 9.36041,16.1529 10.649,16.2873 12,16.2873C 17.3514,16.2873 21.7225,14.1786 22,11.5249 Z M 10.6011,2C 5.88672,2.6636 2.22479,6.62526 2.00003,11.4891C 2.22839,13.1188 4.00183,14.5342 6.58899,15.368C 6.39877,14.3048 6.2951,13.1585 6.2951,11.9637C 6.2951,6.88492 8.16769,2.68506 10.6011,2 Z M 12.003,17.6706C 10.8027,17.6706 9.65164,17.5645 8.58508,17.37C 9.41595,19.9762 10.8285,21.7617 12.4547,21.987C 17.3049,21.7707 21.2582,18.0877 21.9196,13.3442C 21.2378,15.7891 17.0577,17.6706 12.003,17.6706 Z " },
            { "Line", "F1 M 18.9706,2.20103L 21.799,5.02946L 4.82843,22L 2,19.1716L 18.9706,2.20103 Z " },
            { "Cone", "F1 M 21.3333,14.25L 12,2.00002L 2.66669,14.25C 2.25002,14.9167 2.00002,15.5833 2.00002,16.3333C 2.00002,19.5 6.50002,22 12,22C 17.5,22 22,19.5 22,16.3333C 22,15.5833 21.75,14.9167 21.3333,14.25 Z M 5.75002,19.3333C 4.16669,18.5 3.25002,17.4167 3.25002,16.3333C 3.33334,15.8333 3.41669,15.4167 3.75002,15L 3.83334,14.9167C 3.83334,14.9167 8.08334,9.25001 10.0833,6.66668L 5.75002,19.3333 Z " },
            { "Cylinder", "F1 M 20.9835,18C 20.9835,20.2092 16.954,22 11.9835,22C 7.01292,22 2.98349,20.2092 2.98349,18L 2.98361,8.5L 2.96707,8.50003C 3.96616,10.2253 7.78996,11.5 11.9836,11.5C 16.1772,11.5 20.0009,10.2252 21,8.50002L 20.9836,8.5L 20.9835,18 Z M 11.9836,2C 16.9541,2 20.9836,3.79086 20.9836,6C 20.9836,8.20914 16.9541,10 11.9836,10C 7.01303,10 2.98358,8.20914 2.98358,6C 2.98358,3.79086 7.01303,2 11.9836,2 Z " },
            { "Plane", "F1 M 2,19L 22,19L 22,22L 2,22L 2,19 Z M 12.0001,2.00006L 17.0001,7.00012L 13.0001,7.00021L 13,18.0001L 11,18.0001L 11.0001,7.00021L 7.00008,7.00012L 12.0001,2.00006 Z " },
            { "Slot", "F1 M 1.99998,2L 22,2L 22,22L 1.99998,22L 1.99998,2 Z M 12,4.00001C 9.79084,4.00001 7.99998,5.79087 7.99998,8.00001L 7.99998,16C 7.99998,18.2092 9.79084,20 12,20C 14.2091,20 16,18.2092 16,16L 16,8.00001C 16,5.79087 14.2091,4.00001 12,4.00001 Z " },
            { "Ellipse", "F1 M 2.00003,1.99999L 22,1.99999L 22,22L 2.00003,22L 2.00003,1.99999 Z M 11.9999,7.00001C 7.58163,7.00001 3.99991,9.23859 3.99991,12C 3.99991,14.7614 7.58163,17 11.9999,17C 16.4182,17 19.9999,14.7614 19.9999,12C 19.9999,9.23859 16.4182,7.00001 11.9999,7.00001 Z " },
            { "Notch", "F1 M 2.00001,2L 22,2L 22,22L 16,22L 16,14L 8,14L 8.00001,22L 2.00001,22L 2.00001,2 Z " },
            { "Polygon", "F1 M 2.00005,2L 22,2L 22,22L 2.00005,22L 2.00005,2 Z M 12,4L 6.00003,8L 6.00002,16L 12,20L 18,16L 18,8L 12,4 Z " },
            { "Blob", "F1 M 2,2L 22,2L 22,22L 2,22L 2,2 Z M 4.99992,4.42189C 4.95824,4.38023 2.99992,6.00002 4.99992,8.00002C 6.11967,9.11976 9.37811,11.1078 7.99992,12.9688C 7.43292,13.7344 5.6413,12.4636 3.8757,13.9688C 1.63182,15.8817 4.95746,20.2919 6.99985,20.0032C 9.5787,19.6386 8.60034,18.4636 11.7507,18C 14.5459,17.5887 14.9225,20.0573 17.209,20.1615C 19.9983,20.2885 20.5992,18.2352 19.9999,16.9688C 19.0683,15 14.9592,14.8098 14.985,12.9011C 15.0163,10.5886 17.6882,11.253 18.9999,10C 20.979,8.10939 19.2913,4.95573 17,5.1198C 14.5996,5.29168 14.8809,6.00001 13.8022,6.86954C 10.3572,9.64671 10.802,5.92689 10.802,5.92688C 10.802,5.92688 11.5996,1.10939 4.99992,4.42189 Z " },
            { "Scan", "F1 M 2,3L 22,3L 22,13L 4,13L 4,19L 22,19L 22,21L 2,21L 2,11L 20,11L 20,5L 2,5L 2,3 Z " },
            //UNKNOWN
            { "Unknown", "F1 M 13.97,19.0038L 13.97,22L 16.9663,22L 16.9663,19.0038L 13.97,19.0038 Z M 15.9925,2.00002C 12.6966,2.00002 9.99998,4.69666 9.99998,7.99253L 12.9962,7.99253C 12.9962,6.34459 14.3445,4.99628 15.9925,4.99628C 19.2883,5.221 19.8876,8.44197 17.4906,10.6892C 16.6666,11.2884 15.3183,11.8877 14.6442,12.9363C 13.97,13.9101 13.97,15.3334 13.97,16.9813L 16.9663,16.9813C 16.9663,16.0075 16.9663,14.9588 17.6404,14.1349C 18.3146,13.3109 19.6629,12.6367 20.4869,11.6629C 23.6329,7.618 21.3108,2.22474 15.9925,2.00002 Z M 5.99998,11C 3.79085,11 2,12.7909 2,15C 2,17.2092 3.79085,19 5.99998,19C 8.20912,19 10,17.2092 10,15C 10,12.7909 8.20912,11 5.99998,11 Z " },
            //INERT
            {"Angle_Dim", "M 22,20L 22,22L 1.99999,22L 7.99999,2L 10.2,2.00003L 4.8,20L 22,20 Z M 12.1208,14.1L 9.49997,9.08688L 14.5131,6.46608L 13.5996,9.38112C 17.3027,10.4965 20,13.9333 20,18L 18,18C 18,14.8295 15.8921,12.1513 13.0013,11.2903L 12.1208,14.1 Z " },
            {"Distance_Dim","M 15,11L 8.99998,11L 8.99998,8.00001L 4.99998,12L 8.99998,16L 8.99998,13L 15,13L 15,16L 19,12L 15,8.00001L 15,11 Z M 1.99999,2.00001L 3.99999,2.00001L 3.99999,22L 1.99999,22L 1.99999,2.00001 Z M 20,2.00001L 22,2.00001L 22,22L 20,22L 20,2.00001 Z "},
            {"Angularity_Dim","M 22,20L 22,22L 1.99998,22L 7.99997,2L 10.2,2.00003L 4.79999,20L 22,20 Z "},
            {"CircularRunOut_Dim","M 15.5381,0.999996L 16.4,8.56684L 14.4091,7.96955L 10.2,22L 7.99998,22L 12.3908,7.36402L 10.6531,6.84268L 15.5381,0.999996 Z "},
            {"Circularity_Dim","M 12,2.00001C 17.5228,2.00001 22,6.47718 22,12C 22,17.5229 17.5229,22 12,22C 6.47717,22 2.00002,17.5229 2.00002,12C 2.00002,6.47718 6.47717,2.00001 12,2.00001 Z M 12,4.00002C 7.58174,4.00002 4,7.58176 4,12C 4,16.4183 7.58173,20 12,20C 16.4183,20 20,16.4183 20,12C 20,7.58176 16.4183,4.00002 12,4.00002 Z "},
            {"Coaxiality_Dim","M 11,0.999977L 13,0.999977L 13,2.04938C 17.7244,2.51844 21.4816,6.2756 21.9506,11L 23,11L 23,13L 21.9506,13C 21.4816,17.7244 17.7244,21.4816 13,21.9506L 13,23L 11,23L 11,21.9506C 6.27559,21.4816 2.51845,17.7244 2.04938,13L 0.999985,13L 0.999985,11L 2.04938,11C 2.51845,6.2756 6.27559,2.51844 11,2.04938L 11,0.999977 Z M 13,11L 15.8739,11C 15.5122,9.59441 14.4056,8.48783 13,8.12605L 13,11 Z M 13,13L 13,15.874C 14.4056,15.5122 15.5122,14.4056 15.8739,13L 13,13 Z M 11,13L 8.12599,13C 8.48776,14.4056 9.59438,15.5122 11,15.874L 11,13 Z M 11,11L 11,8.12604C 9.59438,8.48782 8.48776,9.5944 8.12599,11L 11,11 Z M 4.06187,11L 6.08293,11C 6.50446,8.48751 8.48747,6.50449 11,6.08298L 11,4.06192C 7.38127,4.51316 4.51312,7.38132 4.06187,11 Z M 11,19.9381L 11,17.9171C 8.48747,17.4955 6.50446,15.5125 6.08293,13L 4.06186,13C 4.51311,16.6187 7.38127,19.4869 11,19.9381 Z M 19.9381,13L 17.917,13C 17.4955,15.5125 15.5125,17.4955 13,17.917L 13,19.9381C 16.6187,19.4869 19.4868,16.6187 19.9381,13 Z M 13,4.06193L 13,6.08298C 15.5125,6.50449 17.4955,8.48752 17.917,11L 19.9381,11C 19.4868,7.38132 16.6187,4.51318 13,4.06193 Z "},
            {"Concentricity_Dim","M 12,2.00001C 17.5228,2.00001 22,6.47718 22,12C 22,17.5229 17.5228,22 12,22C 6.47715,22 2,17.5229 2,12C 2,6.47718 6.47717,2.00001 12,2.00001 Z M 12,4.00002C 7.58173,4.00002 3.99999,7.58176 3.99999,12C 3.99999,16.4183 7.58172,20 12,20C 16.4183,20 20,16.4183 20,12C 20,7.58176 16.4183,4.00002 12,4.00002 Z M 12,6.00002C 15.3137,6.00002 18,8.6863 18,12C 18,15.3137 15.3137,18 12,18C 8.68628,18 5.99999,15.3137 5.99999,12C 5.99999,8.6863 8.68627,6.00002 12,6.00002 Z M 12,8.00003C 9.79083,8.00003 7.99998,9.79088 7.99998,12C 7.99998,14.2092 9.79084,16 12,16C 14.2091,16 16,14.2092 16,12C 16,9.79088 14.2091,8.00003 12,8.00003 Z "},
            {"Cylindricity_Dim","M 2,22L 8,2.00001L 10.2,2.00004L 8.9973,6.00892C 9.9005,5.55535 10.9204,5.30002 12,5.30002C 14.4806,5.30002 16.6463,6.64806 17.8045,8.65154L 19.8,2.00004L 22,2.00002L 16,22L 13.8,22L 15.0026,17.9912C 14.0995,18.4447 13.0795,18.7 12,18.7C 9.51941,18.7 7.35368,17.3519 6.19543,15.3484L 4.19995,22L 2,22 Z M 11.9999,7.40004C 9.9839,7.40004 8.27075,8.69697 7.64934,10.502L 7.54419,10.8525C 7.45,11.2193 7.3999,11.6038 7.3999,12C 7.3999,14.5405 9.45943,16.6 11.9999,16.6C 14.0164,16.6 15.7299,15.3025 16.351,13.4967L 16.4553,13.149C 16.5497,12.7817 16.5999,12.3967 16.5999,12C 16.5999,9.45954 14.5404,7.40004 11.9999,7.40004 Z "},
            {"Flatness_Dim","M 6,2.00001L 2,22L 18,22L 22,2.00001L 6,2.00001 Z M 16.2,20L 4.80002,20L 7.89999,4.00001L 19.3,4.00002L 16.2,20 Z "},
            {"Location_Dim","M 9.07292,19L 9.07292,21L 3.07292,21L 3.07292,15L 5.07292,15L 5.07292,19L 9.07292,19 Z M 19.0729,15L 21.0729,15L 21.0729,21L 15.0729,21L 15.0729,19L 19.0729,19L 19.0729,15 Z M 9.07293,5.00001L 9.07293,3.00001L 3.07293,3L 3.07293,9L 5.07293,9L 5.07293,5L 9.07293,5.00001 Z M 19.0729,9.00002L 21.0729,9.00002L 21.0729,3.00002L 15.0729,3.00002L 15.0729,5.00002L 19.0729,5.00002L 19.0729,9.00002 Z M 11.0729,1.00002L 13.0729,1.00002L 13.0729,11L 23.0729,11L 23.0729,13L 13.0729,13L 13.0729,23L 11.0729,23L 11.0729,13L 1.07291,13L 1.07291,11L 11.0729,11L 11.0729,1.00002 Z "},
            {"KeyIn_Dim","M 2.00006,2.00001L 22,2.00003L 22,22L 1.99994,22L 2.00006,2.00001 Z M 4.00003,4.00002L 3.99994,20L 19.9998,20.0001L 19.9999,4.00005L 4.00003,4.00002 Z M 13.5,18L 11.5001,18L 11.5001,8.99999C 10.9993,9.35245 10.0518,9.49997 9.00018,9.49997L 9.00018,7.49995C 10.5199,7.49995 11.2761,7.18723 11.5001,6.00001L 13.5001,6.00002L 13.5,18 Z "},
            {"Parallelism_Dim","M 22,2L 16,22L 13.8,22L 19.8,2.00002L 22,2 Z M 1.99998,22L 4.19998,22L 10.2,2.00002L 7.99998,2.00002L 1.99998,22 Z "},
            {"Perpendicularity_Dim","M 22,20L 22,22L 1.99998,22L 1.99998,20L 11,20L 11,2.00001L 13,2.00001L 13,20L 22,20 Z "},
            {"ProfileLine_Dim","M 12,6.99999C 17.5228,6.99999 22,11.4772 22,17L 20,17C 20,12.5817 16.4182,9.00001 12,9.00001C 7.58171,9.00001 3.99997,12.5817 3.99997,17L 2,17C 2,11.4772 6.47716,6.99999 12,6.99999 Z "},
            {"ProfileSurface_Dim","M 12,6.99998C 17.5229,6.99998 22,11.4771 22,17L 20,17L 4.00002,17L 2.00003,17C 2.00003,11.4771 6.4772,6.99998 12,6.99998 Z M 12,9.00001C 8.27234,9.00001 5.14013,11.5496 4.25204,15L 19.748,15C 18.8599,11.5496 15.7277,9.00001 12,9.00001 Z M 4,17L 4,16.9999 Z "},
            {"Straightness_Dim","M22,11v2H2V11Z"},
            {"Symmetry_Dim","M 22,11L 22,13L 1.99998,13L 1.99998,11L 22,11 Z M 19,5L 5,5L 5,7L 19,7L 19,5 Z M 5,19L 19,19L 19,17L 5,17L 5,19 Z "},
            {"TotalRunOut_Dim","M 9.33807,1.00001L 10.2,8.56685L 8.39261,8.02461L 4.8,20L 14.4,20L 18.1908,7.36404L 16.4531,6.8427L 21.3381,1.00002L 22.2,8.56686L 20.2091,7.96957L 16,22L 13.8,22L 4.19999,22L 4,22L 1.99999,22L 6.37427,7.41908L 4.45306,6.84269L 9.33807,1.00001 Z "},
            {"Position_Dim","M 11,0.99999L 13,0.99999L 13,3.05493C 17.1716,3.51608 20.4839,6.8284 20.9451,11L 23,11L 23,13L 20.9451,13C 20.4839,17.1716 17.1716,20.4839 13,20.9451L 13,23L 11,23L 11,20.9451C 6.82839,20.4839 3.51608,17.1716 3.05492,13L 0.999981,13L 0.999981,11L 3.05492,11C 3.51607,6.82839 6.82838,3.51607 11,3.05493L 11,0.99999 Z M 13,11L 18.9291,11C 18.4906,7.93435 16.0657,5.50943 13,5.07091L 13,11 Z M 13,13L 13,18.9291C 16.0657,18.4906 18.4906,16.0657 18.9291,13L 13,13 Z M 11,13L 5.07088,13C 5.5094,16.0657 7.93431,18.4906 11,18.9291L 11,13 Z M 11,11L 11,5.0709C 7.93431,5.5094 5.50939,7.93432 5.07088,11L 11,11 Z "},
            //DIMS
            {"ReadTemperature_Dim","M 4.74999,2.00001C 3.83332,2.00001 3.08332,2.75001 3.08332,3.66668L 3.08332,17C 2.41665,17.5 1.99999,18.3333 1.99999,19.25C 1.99999,20.75 3.24999,22 4.74999,22C 6.33332,22 7.58332,20.75 7.58332,19.25C 7.58332,18.3333 7.16665,17.5833 6.41665,17L 6.41665,15.3333L 10.9167,15.3333L 10.9167,13.0833L 6.41665,13.0833L 6.41665,10.9167L 10.9167,10.9167L 10.9167,8.66668L 6.41665,8.66668L 6.41665,6.41668L 10.9167,6.41668L 10.9167,4.25001L 6.41665,4.25001L 6.41665,3.66668C 6.41665,2.75001 5.66665,2.00001 4.74999,2.00001M 18.5,17L 16,14.5L 16,16.3L 11,16.3L 11,17.7L 16,17.7L 16,19.5M 22,20.8889L 22,13.1111C 22,12.4235 21.5703,12 20.8889,12L 13.1111,12.0001C 12.4297,12.0001 12,12.4297 12,13.1112L 12,15L 13.6111,15L 13.6111,13.6111L 20.3889,13.6111L 20.3889,20.3888L 13.6111,20.3889L 13.6,19L 12,19L 12,20.8889C 12,21.5734 12.4297,22 13.1111,22L 20.8889,22C 21.5734,22 22,21.5734 22,20.8889 Z "},
            {"Size_Dim","M 16.2,2.00001L 15.3764,4.74534C 18.1073,6.01851 20,8.78823 20,12C 20,16.4183 16.4183,20 12,20C 11.601,20 11.209,19.9708 10.8257,19.9144L 10.2,22L 8.00002,22L 8.79976,19.3342C 5.97443,18.0997 3.99997,15.2804 3.99997,12C 3.99997,7.58173 7.58173,4 12,4C 12.4654,4 12.9216,4.03975 13.3652,4.11604L 14,2.00003L 16.2,2.00001 Z M 11.9999,6.00002C 8.68622,6.00002 5.99994,8.68632 5.99994,12C 5.99994,14.3744 7.37917,16.4267 9.38019,17.3994L 12.7847,6.05088C 12.5279,6.01733 12.2659,6.00002 11.9999,6.00002 Z M 11.9999,18C 15.3136,18 17.9999,15.3137 17.9999,12C 17.9999,9.69497 16.7001,7.69351 14.7934,6.68863L 11.4086,17.9712C 11.6032,17.9903 11.8004,18 11.9999,18 Z "},
            //GEODIM
            {"Roughness_Dim","M 11,23C12.667,26.666 14.333,30.334 16,34 16.667,33.667 17.333,33.333 18,33 19.667,30 21.333,27 23,24 23,23.667 23,23.333 23,23 19,23 15,23 11,23z M37,0C43.333,0 49.667,0 56,0 56,2 56,4 56,6 50.667,6 45.333,6 40,6 32.334,18.999 24.666,32.001 17,45 16.333,44.667 15.667,44.333 15,44 10,35.001 5,25.999 0,17 9.502,17.276 22.627,18.016 29,15 31.666,10 34.334,5 37,0z" },
            //SIZE
            { "Caliper","M 19.9211,20.3368L 15.5322,15.9477L 14.9873,16.4926L 13.7598,15.2652C 12.6019,15.9365 10.2563,17.2848 8.9938,18.1269C 7.68643,18.999 6.81442,18.1269 6.81442,18.1269L 11.718,13.2233L 10.6284,12.1338L 11.1734,11.5889L 7.90408,8.31961L 2.45563,13.7681C 1.50864,12.8212 2.45563,11.5887 2.45563,11.5887L 5.7247,6.14024L 7.90408,3.96084L 10.0835,6.14023L 13.3526,2.87115L 13.3477,3.92764C 13.3477,3.92764 13.5115,4.89162 12.7879,5.61525L 11.1732,7.22993L 13.3526,9.40932L 15.0269,7.73506C 15.6824,7.07953 16.6254,7.20523 16.6254,7.20523L 17.7114,7.22992L 14.9871,9.95423L 18.2564,13.2235L 17.7115,13.7683L 22.1005,18.1573L 19.9211,20.3368 Z " },
            { "Section2DRadius","M 8.58575,9.99997L 10,8.58575L 17.071,15.6568L 15.6568,17.071L 8.58575,9.99997 Z M 2.92892,2.92892C 6.83417,-0.976318 13.1658,-0.976318 17.071,2.92892C 20.9763,6.83417 20.9763,13.1658 17.071,17.071C 13.1658,20.9763 6.83417,20.9763 2.92892,17.071C -0.976318,13.1658 -0.976318,6.83417 2.92892,2.92892 Z M 3.98956,3.98959C 0.670135,7.30905 0.670135,12.6909 3.98956,16.0104C 7.30902,19.3299 12.6909,19.3299 16.0104,16.0104C 19.3298,12.6909 19.3298,7.30905 16.0104,3.98959C 12.6909,0.670135 7.30902,0.670135 3.98956,3.98959 Z " }
        };

        /// <summary>
        /// This method attempts to get the associated image geometry type based on the command id and its symbol if applicable.
        /// </summary>
        /// <param name="typeId">The command's type id</param>
        /// <param name="gdtSymbol">The command's symbol</param>
        /// <returns>The image name, or null if none is found</returns>
        public static string getImageName(int typeId, int gdtSymbol)
        {
            // This empty string is never returned. TryGetValue always assigns its out argument and
            // writes null on a miss, so an unknown ID or symbol yields null. Worked cases: (571,
            // any) gives Plane; (1303, 0x230a) gives Position_Dim; (1303, 0x230f) gives null,
            // because MMC has no entry; (12, any) gives null. For type IDs other than 1302 and
            // 1303, the gdtSymbol argument is ignored entirely.
            String imageName = "";
            //These command types use the GD&T Symbols to look up the name
            if (typeId == (int)CommandTypeEnum.ISO_TOLERANCE_COMMAND ||
                typeId == (int)CommandTypeEnum.ASME_TOLERANCE_COMMAND)
            {
                //Attempt to set the imageName based on the symbol type
                GDTSymbolToImageNameDictionary.TryGetValue(gdtSymbol, out imageName);
            }
            //Otherwise, use the typeId
            else
            {
                //Attempt to set the imageName based on the commandType
                CommandTypeToImageNameDictionary.TryGetValue(typeId, out imageName);
            }

            // Callers must expect null here. The string overload of getImageGeometryPathData
            // handles that by substituting the Unknown geometry, and the int overload always
            // passes this result through it.
            return imageName;
        }

        /// <summary>
        /// This method attempts to get the image geometry path data for the given image name.
        /// </summary>
        /// <param name="imageName">The image name</param>
        /// <returns>The path data, or the unknown image's path data if the name is not found</returns>
        public static string getImageGeometryPathData(String imageName)
        {
            // Left unassigned because both TryGetValue calls below assign it through out before it
            // is read. The null test in the condition comes first and short-circuits, because
            // Dictionary.TryGetValue throws ArgumentNullException for a null key. Without that
            // test, every unmatched ID passed to the int overload would throw instead of showing
            // the Unknown image. A name that is not null but is not a key takes the same fallback.
            String imageGeometryPathData;

            //Attempt to set the imageGeometryPathData based on the imageName
            if (imageName == null || !CommandTypeImageDictionary.TryGetValue(imageName, out imageGeometryPathData))
            {
                //If we couldn't find the imageGeometryPathData, just take back the unknown image
                CommandTypeImageDictionary.TryGetValue("Unknown", out imageGeometryPathData);
            }

            // Never null while the Unknown entry exists. If that key were removed, the fallback
            // TryGetValue would write null and this method would return null. Examples: null gives
            // the Unknown path, Plane gives the plane path, and plane in lowercase gives Unknown,
            // because keys are case-sensitive.
            return imageGeometryPathData;
        }

        /// <summary>
        /// This method attempts to get the associated image geometry path data based on the command id and its symbol if applicable.
        /// </summary>
        /// <param name="typeId">The command's type id</param>
        /// <param name="gdtSymbol">The command's symbol</param>
        /// <returns>The path data</returns>
        public static string getImageGeometryPathData(int typeId, int gdtSymbol)
        {
            // Include symbol, if any
            return getImageGeometryPathData(getImageName(typeId, gdtSymbol));
        }

        /// <summary>
        /// Get the command image category based on the given command image type id
        /// </summary>
        public static DynamicInspectionCommandImageService.CommandCategoryEnum getImageCategory(int typeId)
        {
            // Casting any int to the enum succeeds even when no member has that value, so unlisted
            // IDs reach the default branch instead of throwing. The case lists cover every key of
            // CommandTypeToImageNameDictionary, so each ID that has an image name also gets a
            // category other than None. TOTALCONSTRUCTPLANE is the only listed ID with no image
            // name.
            switch ((CommandTypeEnum)typeId)
            {
                // TOTALCONSTRUCTPLANE (12) counts as a constructed feature here although the image
                // table has no entry for it. Its icon is therefore the Unknown geometry, drawn in
                // DarkGoldenrod.
                case CommandTypeEnum.TOTALCONSTRUCTPLANE:
                case CommandTypeEnum.CONST_ROUND_SLOT:
                case CommandTypeEnum.CONST_BF_SLOT:
                case CommandTypeEnum.CONST_BFRE_SLOT:
                case CommandTypeEnum.CONST_PROJ_SLOT:
                case CommandTypeEnum.CONST_CAST_SLOT:
                // Constructed points 510 to 519 sit after the slots. The order of labels inside
                // one fall-through group does not matter, because any match returns the same
                // category.
                case CommandTypeEnum.CONST_ORIG_POINT:
                case CommandTypeEnum.CONST_OFF_POINT:
                case CommandTypeEnum.CONST_PROJ_POINT:
                case CommandTypeEnum.CONST_MID_POINT:
                case CommandTypeEnum.CONST_DROP_POINT:
                case CommandTypeEnum.CONST_PIERCE_POINT:
                case CommandTypeEnum.CONST_INT_POINT:
                case CommandTypeEnum.CONST_CAST_POINT:
                case CommandTypeEnum.CONST_CORNER_POINT:
                case CommandTypeEnum.CONST_VECT_DIST_POINT:
                // Constructed circles, arcs and the minimum-circle scan, 520 to 529. Each of these
                // maps to the Circle image in the type table.
                case CommandTypeEnum.CONST_BFRE_CIRCLE:
                case CommandTypeEnum.CONST_BF_CIRCLE:
                case CommandTypeEnum.CONST_PROJ_CIRCLE:
                case CommandTypeEnum.CONST_REV_CIRCLE:
                case CommandTypeEnum.CONST_CONE_CIRCLE:
                case CommandTypeEnum.CONST_CAST_CIRCLE:
                case CommandTypeEnum.CONST_INT_CIRCLE:
                case CommandTypeEnum.CONST_SCAN_SEG_ARC:
                case CommandTypeEnum.CONST_MIN_CIRCLE_SCAN:
                case CommandTypeEnum.CONST_TANLINES_CIRCLE:
                // Constructed spheres 530 to 534; the circles built from tangent circles, a sphere
                // or a cylinder follow in the same group.
                case CommandTypeEnum.CONST_BFRE_SPHERE:
                case CommandTypeEnum.CONST_BF_SPHERE:
                case CommandTypeEnum.CONST_PROJ_SPHERE:
                case CommandTypeEnum.CONST_REV_SPHERE:
                case CommandTypeEnum.CONST_CAST_SPHERE:
                case CommandTypeEnum.CONST_TANCIRCLES_CIRCLE:
                case CommandTypeEnum.CONST_SPHERE_CIRCLE:
                case CommandTypeEnum.CONST_CYLINDER_CIRCLE:
                case CommandTypeEnum.CONST_SCAN_SEG_LINE:
                case CommandTypeEnum.CONST_BFRE_LINE:
                case CommandTypeEnum.CONST_BF_LINE:
                case CommandTypeEnum.CONST_PROJ_LINE:
                case CommandTypeEnum.CONST_REV_LINE:
                case CommandTypeEnum.CONST_MID_LINE:
                case CommandTypeEnum.CONST_CAST_LINE:
                case CommandTypeEnum.CONST_INT_LINE:
                case CommandTypeEnum.CONST_OFF_LINE:
                case CommandTypeEnum.CONST_ALN_LINE:
                case CommandTypeEnum.CONST_PRTO_LINE:
                case CommandTypeEnum.CONST_PLTO_LINE:
                // Constructed cones 551 to 555. The datum line, the datum point and the extracted
                // edge point come next, sitting between the cone and cylinder labels rather than
                // with their own shapes.
                case CommandTypeEnum.CONST_BFRE_CONE:
                case CommandTypeEnum.CONST_BF_CONE:
                case CommandTypeEnum.CONST_PROJ_CONE:
                case CommandTypeEnum.CONST_REV_CONE:
                case CommandTypeEnum.CONST_CAST_CONE:
                case CommandTypeEnum.CONST_SECONDARY_DATUM_LINE:
                case CommandTypeEnum.CONST_TERTIARY_DATUM_POINT:
                case CommandTypeEnum.CONST_EXTRACTED_EDGE_POINT:
                // Constructed cylinders 560 to 564, followed by the translated plane and the
                // planes 570 to 579.
                case CommandTypeEnum.CONST_BFRE_CYLINDER:
                case CommandTypeEnum.CONST_BF_CYLINDER:
                case CommandTypeEnum.CONST_PROJ_CYLINDER:
                case CommandTypeEnum.CONST_REV_CYLINDER:
                case CommandTypeEnum.CONST_CAST_CYLINDER:
                case CommandTypeEnum.CONST_TRANSLATED_PLANE:
                case CommandTypeEnum.CONST_BFRE_PLANE:
                case CommandTypeEnum.CONST_BF_PLANE:
                case CommandTypeEnum.CONST_REV_PLANE:
                case CommandTypeEnum.CONST_MID_PLANE:
                case CommandTypeEnum.CONST_CAST_PLANE:
                case CommandTypeEnum.CONST_OFF_PLANE:
                case CommandTypeEnum.CONST_ALN_PLANE:
                case CommandTypeEnum.CONST_PRTO_PLANE:
                case CommandTypeEnum.CONST_PLTO_PLANE:
                case CommandTypeEnum.CONST_PRIMARY_DATUM:
                // Constructed ellipses 580 to 585, then the square slots 590 to 593.
                case CommandTypeEnum.CONST_BFRE_ELLIPSE:
                case CommandTypeEnum.CONST_BF_ELLIPSE:
                case CommandTypeEnum.CONST_PROJ_ELLIPSE:
                case CommandTypeEnum.CONST_REV_ELLIPSE:
                case CommandTypeEnum.CONST_CAST_ELLIPSE:
                case CommandTypeEnum.CONST_INT_ELLIPSE:
                case CommandTypeEnum.CONST_BF_SQSLOT:
                case CommandTypeEnum.CONST_BFRE_SQSLOT:
                case CommandTypeEnum.CONST_PROJ_SQSLOT:
                case CommandTypeEnum.CONST_CAST_SQSLOT:
                // GENERIC_CONSTRUCTION (597) and the 3000-range extracted types close the
                // constructed group. Each case label must be a distinct constant, so adding a new
                // type whose value is already listed would not compile.
                case CommandTypeEnum.GENERIC_CONSTRUCTION:
                case CommandTypeEnum.CONST_EXTREME_POINT:
                case CommandTypeEnum.CONST_EXTRACTED_SURFACE_POINT:
                case CommandTypeEnum.CONST_EXTRACTED_PLANE:
                case CommandTypeEnum.CONST_EXTRACTED_CIRCLE:
                case CommandTypeEnum.CONST_EXTRACTED_ROUND_SLOT:
                case CommandTypeEnum.CONST_EXTRACTED_SQUARE_SLOT:
                case CommandTypeEnum.CONST_EXTRACTED_CONE:
                case CommandTypeEnum.CONST_EXTRACTED_CYLINDER:
                case CommandTypeEnum.CONST_EXTRACTED_SPHERE:
                    // Constructed features are colored DarkGoldenrod by getImageColorName; for
                    // example, typeId 571 follows this path.
                    return CommandCategoryEnum.Constructed_Feature;
                // The contact auto features, 602 to 627 with gaps, return here. Their images mix
                // point-specific shapes such as EdgePoint and HighPoint with the same shape names
                // the constructed types use.
                case CommandTypeEnum.CONTACT_VECTOR_POINT_FEATURE:
                case CommandTypeEnum.CONTACT_SURFACE_POINT_FEATURE:
                case CommandTypeEnum.CONTACT_EDGE_POINT_FEATURE:
                case CommandTypeEnum.CONTACT_ANGLE_POINT_FEATURE:
                case CommandTypeEnum.CONTACT_CORNER_POINT_FEATURE:
                case CommandTypeEnum.CONTACT_HIGH_POINT_FEATURE:
                case CommandTypeEnum.CONTACT_CIRCLE_FEATURE:
                case CommandTypeEnum.CONTACT_SPHERE_FEATURE:
                case CommandTypeEnum.CONTACT_LINE_FEATURE:
                case CommandTypeEnum.CONTACT_CONE_FEATURE:
                case CommandTypeEnum.CONTACT_CYLINDER_FEATURE:
                case CommandTypeEnum.CONTACT_PLANE_FEATURE:
                case CommandTypeEnum.CONTACT_SLOT_ROUND_FEATURE:
                case CommandTypeEnum.CONTACT_SLOT_SQUARE_FEATURE:
                case CommandTypeEnum.CONTACT_ELLIPSE_FEATURE:
                case CommandTypeEnum.CONTACT_SLOT_NOTCH_FEATURE:
                case CommandTypeEnum.CONTACT_BLOB_FEATURE:
                case CommandTypeEnum.CONTACT_POLYGON_FEATURE:
                    // Shares the Auto_Feature value with the DCC group below, so both groups get
                    // the #FF0089A9 color.
                    return CommandCategoryEnum.Auto_Feature;
                // The DCC scan IDs 10066 to 10074 and the probe IDs 10103 and 10104 return
                // Auto_Feature rather than DccScan. All of them use the Scan image.
                case CommandTypeEnum.DCCLinearOpen:
                case CommandTypeEnum.DCCLinearClose:
                case CommandTypeEnum.DCCPatch:
                case CommandTypeEnum.DCCPerimeterScan:
                case CommandTypeEnum.DCCFreeFormScan:
                case CommandTypeEnum.DCCSectionScan:
                case CommandTypeEnum.DCCRotaryScan:
                case CommandTypeEnum.DCCUVScan:
                case CommandTypeEnum.DCCGridScan:
                case CommandTypeEnum.DCCHProbe:
                case CommandTypeEnum.DCCManualTTP:
                    return CommandCategoryEnum.Auto_Feature;
                // The four temperature reads (405 to 408) are grouped with the dimensions. They
                // are therefore colored Red and draw ReadTemperature_Dim.
                case CommandTypeEnum.TEMPERATURE_X:
                case CommandTypeEnum.TEMPERATURE_Y:
                case CommandTypeEnum.TEMPERATURE_Z:
                case CommandTypeEnum.TEMPERATURE_PART:
                // Location dimensions 1000 to 1020. Most use Location_Dim, while the D and R
                // variants use Size_Dim and the form variants use their form images.
                case CommandTypeEnum.DIMENSION_START_LOCATION:
                case CommandTypeEnum.DIMENSION_END_LOCATION:
                case CommandTypeEnum.DIMENSION_X_LOCATION:
                case CommandTypeEnum.DIMENSION_Y_LOCATION:
                case CommandTypeEnum.DIMENSION_Z_LOCATION:
                case CommandTypeEnum.DIMENSION_D_LOCATION:
                case CommandTypeEnum.DIMENSION_R_LOCATION:
                case CommandTypeEnum.DIMENSION_A_LOCATION:
                case CommandTypeEnum.DIMENSION_T_LOCATION:
                case CommandTypeEnum.DIMENSION_PR_LOCATION:
                case CommandTypeEnum.DIMENSION_PA_LOCATION:
                case CommandTypeEnum.DIMENSION_V_LOCATION:
                case CommandTypeEnum.DIMENSION_L_LOCATION:
                case CommandTypeEnum.DIMENSION_PD_LOCATION:
                case CommandTypeEnum.DIMENSION_RT_LOCATION:
                case CommandTypeEnum.DIMENSION_S_LOCATION:
                case CommandTypeEnum.DIMENSION_RS_LOCATION:
                case CommandTypeEnum.DIMENSION_H_LOCATION:
                case CommandTypeEnum.DIMENSION_FLATNESS_LOCATION:
                case CommandTypeEnum.DIMENSION_ROUNDNESS_LOCATION:
                case CommandTypeEnum.DIMENSION_STRAIGHTNESS_LOCATION:
                case CommandTypeEnum.DIMENSION_STRAIGHTNESS:
                // DIMENSION_ROUNDNESS has this same value, 1101, so this label already covers it.
                // A separate case for that synonym would be a duplicate case label and fail to
                // compile.
                case CommandTypeEnum.DIMENSION_CIRCULARITY:
                case CommandTypeEnum.DIMENSION_FLATNESS:
                case CommandTypeEnum.DIMENSION_PERPENDICULARITY:
                case CommandTypeEnum.DIMENSION_PARALLELISM:
                case CommandTypeEnum.DIMENSION_PROFILE_SURFACE:
                case CommandTypeEnum.DIMENSION_3D_DISTANCE:
                case CommandTypeEnum.DIMENSION_2D_DISTANCE:
                case CommandTypeEnum.DIMENSION_3D_ANGLE:
                case CommandTypeEnum.DIMENSION_2D_ANGLE:
                case CommandTypeEnum.DIMENSION_TOTAL_RUNOUT:
                case CommandTypeEnum.DIMENSION_CONCENTRICITY:
                case CommandTypeEnum.DIMENSION_ANGULARITY:
                case CommandTypeEnum.DIMENSION_KEYIN:
                case CommandTypeEnum.DIMENSION_COAXIALITY:
                case CommandTypeEnum.DIMENSION_SYMMETRY:
                case CommandTypeEnum.DIMENSION_CYLINDRICITY:
                case CommandTypeEnum.DIMENSION_CIRCULAR_RUNOUT:
                case CommandTypeEnum.DIMENSION_PROFILE_LINE:
                case CommandTypeEnum.DIMENSION_ROUGHNESS:
                // True-position dimensions 1200 to 1220. Their images split among Position_Dim,
                // Location_Dim, Size_Dim and the form images according to the type table.
                case CommandTypeEnum.DIMENSION_TRUE_START_POSITION:
                case CommandTypeEnum.DIMENSION_TRUE_END_POSITION:
                case CommandTypeEnum.DIMENSION_TRUE_X_LOCATION:
                case CommandTypeEnum.DIMENSION_TRUE_Y_LOCATION:
                case CommandTypeEnum.DIMENSION_TRUE_Z_LOCATION:
                case CommandTypeEnum.DIMENSION_TRUE_DD_LOCATION:
                case CommandTypeEnum.DIMENSION_TRUE_DF_LOCATION:
                case CommandTypeEnum.DIMENSION_TRUE_PR_LOCATION:
                case CommandTypeEnum.DIMENSION_TRUE_PA_LOCATION:
                case CommandTypeEnum.DIMENSION_TRUE_DIAM_LOCATION:
                case CommandTypeEnum.DIMENSION_TRUE_LD_LOCATION:
                case CommandTypeEnum.DIMENSION_TRUE_WD_LOCATION:
                case CommandTypeEnum.DIMENSION_TRUE_LF_LOCATION:
                case CommandTypeEnum.DIMENSION_TRUE_WF_LOCATION:
                case CommandTypeEnum.DIMENSION_TRUE_D1_LOCATION:
                case CommandTypeEnum.DIMENSION_TRUE_D2_LOCATION:
                case CommandTypeEnum.DIMENSION_TRUE_D3_LOCATION:
                case CommandTypeEnum.DIMENSION_TRUE_FLATNESS_LOCATION:
                case CommandTypeEnum.DIMENSION_TRUE_ROUNDNESS_LOCATION:
                case CommandTypeEnum.DIMENSION_TRUE_STRAIGHTNESS_LOCATION:
                case CommandTypeEnum.DIMENSION_TRUE_LOCATION:
                // The size commands (1320, 1321), SECTION_2DRADIUS (2027) and GAGE_FEATURE (2121)
                // are also treated as legacy dimensions for coloring. Their images are Size_Dim,
                // Section2DRadius and Caliper respectively.
                case CommandTypeEnum.ISO_SIZE_COMMAND:
                case CommandTypeEnum.ASME_SIZE_COMMAND:
                case CommandTypeEnum.SECTION_2DRADIUS:
                case CommandTypeEnum.GAGE_FEATURE:
                    return CommandCategoryEnum.Legacy_Dimension;
                // Tolerance commands get their own category. getImageName sends exactly these two
                // IDs to the symbol table.
                case CommandTypeEnum.ASME_TOLERANCE_COMMAND:
                case CommandTypeEnum.ISO_TOLERANCE_COMMAND:
                    return CommandCategoryEnum.Geotol_Dimension;
                // Any other integer, including FEATURE_CONTROL_FRAME (184), zero and negative
                // values, returns None and so is colored Gray.
                default:
                    return CommandCategoryEnum.None;
            }
        }

        /// <summary>
        /// Get the color name for the command image corresponding to the given category enum
        /// </summary>
        public static string getImageColorName(DynamicInspectionCommandImageService.CommandCategoryEnum category)
        {
            // Holds either an #AARRGGBB string, whose leading FF means fully opaque, or a color
            // name. Every case assigns it before the return.
            String hex;
            // Every path must assign hex for the definite-assignment check to accept the return,
            // and the default label guarantees that. The default also catches integers outside 0
            // to 6 cast to the category type.
            switch (category)
            {
                // DccScan, Measured_Feature and Auto_Feature share one color. Routing DCC scans to
                // Auto_Feature in getImageCategory therefore leaves their color unchanged.
                case CommandCategoryEnum.DccScan:
                case CommandCategoryEnum.Measured_Feature:
                case CommandCategoryEnum.Auto_Feature:
                    hex = "#FF0089A9";
                    break;
                // Constructed features, for example typeId 571, come out DarkGoldenrod.
                case CommandCategoryEnum.Constructed_Feature:
                    hex = "DarkGoldenrod";
                    break;
                // Both dimension categories share Red. Between a tolerance command and a legacy
                // dimension, only the image differs, not the color.
                case CommandCategoryEnum.Legacy_Dimension:
                case CommandCategoryEnum.Geotol_Dimension:
                    hex = "Red";
                    break;
                // None is listed next to default but would reach the same assignment without its
                // own label.
                case CommandCategoryEnum.None:
                default:
                    hex =  "Gray";
                    break;
            }
            // Never null or empty: one of the four color strings assigned above.
            return hex;
        }

        /// <summary>
        /// Composes the two steps for a type ID. 571 gives Constructed_Feature and DarkGoldenrod,
        /// 10066 gives Auto_Feature and #FF0089A9, 1303 gives Geotol_Dimension and Red, and 184
        /// gives None and Gray. No GD&amp;T symbol is involved, so the color depends only on the
        /// type ID.
        /// </summary>
        public static String getImageColorName(int typeId)
        {
            // Never throws for any integer, because getImageCategory maps unlisted IDs to None and
            // the color switch has a default.
            return getImageColorName(getImageCategory(typeId));
        }
    }
}
