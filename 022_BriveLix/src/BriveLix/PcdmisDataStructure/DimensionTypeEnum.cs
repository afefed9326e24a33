namespace BriveLix.PcdmisDataStructure
{
    /// <summary>
    /// NONE is -1, so STATS is 0, REPORT is 1 and BOTH is 2.
    /// </summary>
    public enum OutputModeEnum { NONE=-1, STATS, REPORT, BOTH };

    /// <summary>
    /// DimensionCommandElement serializes these numbers directly, so changing any value changes how
    /// existing files are read.
    /// </summary>
    public enum DimensionTypeEnum
    {
        FEATURE_CONTROL_FRAME = 184,            // FeatCntFrm, FEATURE_CONTROL_FRAME
        TEMPERATURE_X = 405,                       //TempCmdX temperature X
        TEMPERATURE_Y = 406,                       //TempCmdX temperature Y
        TEMPERATURE_Z = 407,                       //TempCmdX temperature Z
        TEMPERATURE_PART = 408,
        DIMENSION_START_LOCATION = 1000,            // StartLoc
        DIMENSION_END_LOCATION = 1001,              // EndLoc
        DIMENSION_X_LOCATION = 1002,                // LocX
        DIMENSION_Y_LOCATION = 1003,                // LocY
        DIMENSION_Z_LOCATION = 1004,                // LocZ
        DIMENSION_D_LOCATION = 1005,                // LocDiam
        DIMENSION_R_LOCATION = 1006,                // LocRadius
        DIMENSION_A_LOCATION = 1007,                // LocAngle
        DIMENSION_T_LOCATION = 1008,                // LocDist
        DIMENSION_PR_LOCATION = 1009,               // LocProf
        DIMENSION_PA_LOCATION = 1010,               // LocProfA
        DIMENSION_V_LOCATION = 1011,                // LocVelo
        DIMENSION_L_LOCATION = 1012,                // LocLen
        DIMENSION_PD_LOCATION = 1013,               // LocPlane
        DIMENSION_RT_LOCATION = 1014,               // LocRecTri
        DIMENSION_S_LOCATION = 1015,            	// LocSph
        DIMENSION_RS_LOCATION = 1016,               // LocRoSi
        DIMENSION_H_LOCATION = 1017,                // LocMaxValLen
        DIMENSION_FLATNESS_LOCATION = 1018,         // LocFlatness
        DIMENSION_ROUNDNESS_LOCATION = 1019,        // LocRoundness
        DIMENSION_STRAIGHTNESS_LOCATION = 1020,     // LocStraightness
        DIMENSION_STRAIGHTNESS = 1100,              // FormStraightness
        DIMENSION_ROUNDNESS = 1101,                 // FormRoundness
        DIMENSION_FLATNESS = 1102,                  // FormFlatness
        DIMENSION_PERPENDICULARITY = 1103,          // FormPerpend
        DIMENSION_PARALLELISM = 1104,               // FormPara
        /// <summary>
        /// DIMENSION_PROFILE and DIMENSION_PROFILE_SURFACE share 1105, so a read value equals both
        /// members and cannot tell them apart.
        /// </summary>
        DIMENSION_PROFILE = 1105,                   // FormProfile
        DIMENSION_PROFILE_SURFACE = 1105,           // FormProfile
        DIMENSION_3D_DISTANCE = 1106,               // Form3dDistance
        DIMENSION_2D_DISTANCE = 1107,               // Form2dDistance
        DIMENSION_3D_ANGLE = 1108,                  // Form3dAngle
        DIMENSION_2D_ANGLE = 1109,                  // Form2dAngle
        DIMENSION_TOTAL_RUNOUT = 1110,              // FormTotalRunout
        DIMENSION_CONCENTRICITY = 1111,             // FormConcentricity
        DIMENSION_ANGULARITY = 1112,                // FormAngulatiry
        DIMENSION_KEYIN = 1113,                     // FormKeyin
        DIMENSION_COAXIALITY = 1114,                // FormCoaxialiry
        DIMENSION_SYMMETRY = 1115,                  // FormSymmetry
        DIMENSION_CYLINDRICITY = 1116,              // FormCylindric
        DIMENSION_CIRCULAR_RUNOUT = 1117,	        // FormCircularry
        DIMENSION_PROFILE_LINE = 1118,
        DIMENSION_START_ROUGHNESS = 1120,
        DIMENSION_ROUGHNESS = 1121,
        DIMENSION_END_ROUGHNESS = 1122,
        DIMENSION_TRUE_START_POSITION = 1200,       // TrueStartPos
        DIMENSION_TRUE_END_POSITION = 1201,	        // TrueEndPos
        DIMENSION_TRUE_X_LOCATION = 1202,	        // TrueLocX
        DIMENSION_TRUE_Y_LOCATION = 1203,	        // TrueLocY
        DIMENSION_TRUE_Z_LOCATION = 1204,	        // TrueLocZ
        DIMENSION_TRUE_DD_LOCATION = 1205,	        // TrueLocDD
        DIMENSION_TRUE_DF_LOCATION = 1206,	        // TrueLocDF
        DIMENSION_TRUE_PR_LOCATION = 1207,	        // TrueLocPR
        DIMENSION_TRUE_PA_LOCATION = 1208,	        // TrueLocPA
        /// <summary>
        /// Together with Axis "TP", this type marks the rows that
        /// recalculateTolerancesOfAxisForTpDimension treats as true-position parents.
        /// </summary>
        DIMENSION_TRUE_DIAM_LOCATION = 1209,	    // TrueLocDiam
        DIMENSION_TRUE_LD_LOCATION = 1210,	        // TrueLocLD
        DIMENSION_TRUE_WD_LOCATION = 1211,	        // TrueLocWD
        DIMENSION_TRUE_LF_LOCATION = 1212,	        // TrueLocLF
        DIMENSION_TRUE_WF_LOCATION = 1213,	        // TrueLocWF
        DIMENSION_TRUE_D1_LOCATION = 1214,	        // TrueLocD1
        DIMENSION_TRUE_D2_LOCATION = 1215,	        // TrueLocD2
        DIMENSION_TRUE_D3_LOCATION = 1216,	        // TrueLocD3
        DIMENSION_TRUE_FLATNESS_LOCATION = 1217,    // TrueLocFlatness
        DIMENSION_TRUE_ROUNDNESS_LOCATION = 1218,   // TrueLocRoundness
        DIMENSION_TRUE_STRAIGHTNESS_LOCATION = 1219,// TrueLocStraightness
        DIMENSION_TRUE_LOCATION = 1220,	            // TrueLoc

        /// <summary>
        /// ASME_GEOTOL and ISO_GEOTOL rows with Axis "DRF" also act as tolerance parents for their
        /// X, Y and Z rows.
        /// </summary>
        ASME_GEOTOL = 1302,
        ISO_GEOTOL = 1303,
        ISO_SIZE_COMMAND = 1320,
        ASME_SIZE_COMMAND = 1321,
        SECTION_2DRADIUS = 2027,                    // CntRad
        THICKNESS_GAGE = 2119,
        GAGE_FEATURE = 2121,

        /// <summary>
        /// From BOW_X onward the codes run consecutively from 12000 to 12121.
        /// </summary>
        BOW_X = 12000, 			      //,"BOW_X"
        BOW_Y = 12001, 						 //,"BOW_Y"
        BOW_Z = 12002, 						 //,"BOW_Z"
        LE_CONT = 12003, 					 //,"LE_CONT"
        LE_CONT2 = 12004, 					 //,"LE_CONT2"
        TE_CONT = 12005, 					 //,"TE_CONT"
        TE_CONT2 = 12006, 					 //,"TE_CONT2"
        CV_CONT = 12007, 					 //,"CV_CONT"
        CC_CONT = 12008, 					 //,"CC_CONT"
        LE_THCK = 12009, 					 //,"LE_THCK"
        LE_THCK2 = 12010, 					 //,"LE_THCK2"
        LE_THCK3 = 12011, 					 //,"LE_THCK3"
        LE_THCK4 = 12012, 					 //,"LE_THCK4"
        LE_THCK5 = 12013, 					 //,"LE_THCK5"
        LE_THCK6 = 12014, 					 //,"LE_THCK6"
        LE_THCK7 = 12015, 					 //,"LE_THCK7"
        LE_THCK8 = 12016, 					 //,"LE_THCK8"
        LE_THCK9 = 12017, 					 //,"LE_THCK9"
        LE_THCK10 = 12018, 					 //,"LE_THCK10"
        TE_THCK = 12019, 					//,"TE_THCK"
        TE_THCK2 = 12020, 					 //,"TE_THCK2"
        TE_THCK3 = 12021, 					 //,"TE_THCK3"
        TE_THCK4 = 12022, 					 //,"TE_THCK4"
        TE_THCK5 = 12023, 					 //,"TE_THCK5"
        TE_THCK6 = 12024, 					 //,"TE_THCK6"
        TE_THCK7 = 12025, 					 //,"TE_THCK7"
        TE_THCK8 = 12026, 					 //,"TE_THCK8"
        TE_THCK9 = 12027, 					 //,"TE_THCK9"
        TE_THCK10 = 12028, 					 //,"TE_THCK10"
        MAX_THCK = 12029, 					 //,"MAX_THCK"
        MAX_THCK2 = 12030, 					 //,"MAX_THCK2"
        CHORD_LENGTH = 12031, 				 //,"CHORD_LENGTH"
        CHORD_ANGLE = 12032, 				 //,"CHORD_ANGLE"
        RELCHDANGLE = 12033, 				 //,"RELCHDANGLE"
        ADJCHDANGLE = 12034, 				 //,"ADJCHDANGLE"
        LE_POS = 12035, 					 //,"LE_POS"
        LE_POS2 = 12036, 					 //,"LE_POS2"
        TE_POS = 12037, 					 //,"TE_POS"
        TE_POS2 = 12038, 					 //,"TE_POS2"
        CC_POS = 12039, 					 //,"CC_POS"
        LE_RAD = 12040, 					 //,"LE_RAD"
        TE_RAD = 12041, 					 //,"TE_RAD"
        STACK_X = 12042, 					 //,"STACK_X"
        STACK_Y = 12043, 					 //,"STACK_Y"
        STACK_Z = 12044, 					 //,"STACK_Z"
        STACK_U = 12045, 					 //,"STACK_U"
        STACK_V = 12046, 					 //,"STACK_V"
        TWIST = 12047, 						 //,"TWIST"
        REL_STACK_X = 12048, 				 //,"REL_STACK_X"
        REL_STACK_Y = 12049, 				 //,"REL_STACK_Y"
        REL_STACK_Z = 12050, 				 //,"REL_STACK_Z"
        REL_TWIST = 12051, 					 //,"REL_TWIST"
        REL_TWIST2 = 12052, 				 //,"REL_TWIST2"
        LE_ANGLE = 12053, 					 //,"LE_ANGLE"
        TE_ANGLE = 12054, 					 //,"TE_ANGLE"
        MIN_FORM = 12055, 					 //,"MIN_FORM"
        MAX_FORM = 12056, 					 //,"MAX_FORM"
        CV_MIN = 12057, 					 //,"CV_MIN"
        CV_MAX = 12058, 					 //,"CV_MAX"
        CC_MIN = 12059, 					 //,"CC_MIN"
        CC_MAX = 12060, 					 //,"CC_MAX"
        LE_MIN = 12061, 					 //,"LE_MIN"
        LE_MAX = 12062, 					 //,"LE_MAX"
        TE_MIN = 12063, 					 //,"TE_MIN"
        TE_MAX = 12064, 					 //,"TE_MAX"
        NUM_OUTOFTOL = 12065, 				 //,"NUM_OUTOFTOL"
        PERC_OUTTOL = 12066, 				 //,"PERC_OUTTOL"
        EXTREME = 12067, 					 //,"EXTREME"
        EXTREME2 = 12068, 					 //,"EXTREME2"
        EXTREME3 = 12069, 					 //,"EXTREME3"
        EXTREME4 = 12070, 					 //,"EXTREME4"
        ADJ_STACK_X = 12071, 				 //,"ADJ_STACK_X"
        ADJ_STACK_Y = 12072, 				 //,"ADJ_STACK_Y"
        ADJ_STACK_T = 12073, 				 //,"ADJ_STACK_T"
        ADJ_TWIST = 12074, 					 //,"ADJ_TWIST"
        MIN_STACK = 12075, 					 //,"MIN_STACK"
        STACK = 12076, 						 //,"STACK"
        MIN_STACK_LE = 12077, 				 //,"MIN_STACK_LE"
        MAX_STACK_LE = 12078, 				 //,"MAX_STACK_LE"
        MIN_STACK_TE = 12079, 				 //,"MIN_STACK_TE"
        MAX_STACK_TE = 12080, 				 //,"MAX_STACK_TE"
        CENTROID_X = 12081, 				 //,"CENTROID_X"
        CENTROID_Y = 12082, 				 //,"CENTROID_Y"
        CENTROID_T = 12083, 				 //,"CENTROID_T"
        REL_CENTROID_X = 12084, 			 //,"REL_CENTROID_X"
        REL_CENTROID_Y = 12085, 			 //,"REL_CENTROID_Y"
        REL_CENTROID_T = 12086, 			 //,"REL_CENTROID_T"
        ADJ_CENTROID_X = 12087, 			 //,"ADJ_CENTROID_X"
        ADJ_CENTROID_Y = 12088, 			 //,"ADJ_CENTROID_Y"
        ADJ_CENTROID_T = 12089, 			 //,"ADJ_CENTROID_T"
        AREA = 12090, 						 //,"AREA"
        CV_WAVINESS = 12091, 				 //,"CV_WAVINESS"
        CC_WAVINESS = 12092, 				 //,"CC_WAVINESS"
        LE_WAVINESS = 12093, 				 //,"LE_WAVINESS"
        TE_WAVINESS = 12094, 				 //,"TE_WAVINESS"
        WAVINESS = 12095, 					 //,"WAVINESS"
        LE_BOW_X = 12096, 					 //,"LE_BOW_X"
        LE_BOW_Y = 12097, 					 //,"LE_BOW_Y"
        LE_BOW_U = 12098, 					 //,"LE_BOW_U"
        LE_BOW_V = 12099, 					 //,"LE_BOW_V"
        CONT_ARC = 12100,					 //,"CONT_ARC"
        CONT_ARC_CV = 12101,					 //,"CONT_ARC_CV"
        CONT_ARC_CC = 12102,					 //,"CONT_ARC_CC"
        CONT_ARC2 = 12103,					 //,"CONT_ARC2"
        CONT_ARC_CV2 = 12104,					 //,"CONT_ARC_CV2"
        CONT_ARC_CC2 = 12105,					 //,"CONT_ARC_CC2"
        TIP_LEAN = 12106,					 //,"TIP_LEAN"
        BASE_LEAN = 12107,					 //,"BASE_LEAN"
        CUPPING = 12108,					 //,"CUPPING"
        CUPPING2 = 12109,					 //,"CUPPING2"
        CUPPING3 = 12110,					 //,"CUPPING3"
        CUPPING4 = 12111,					 //,"CUPPING4")
        CUPPING5 = 12112,					 //,"CUPPING5")
        CUPPING6 = 12113,					 //,"CUPPING6")
        CUPPING7 = 12114,					 //,"CUPPING7")
        CUPPING8 = 12115,					 //,"CUPPING8")
        CUPPING9 = 12116,					 //,"CUPPING9")
        CUPPING10 = 12117,					 //,"CUPPING10")
        REL_EXTREME = 12118,					 // ,"REL_EXTREME"
        REL_EXTREME2 = 12119					 //,"REL_EXTREME2"
        , REL_EXTREME3 = 12120					 //,"REL_EXTREME3"
        , REL_EXTREME4 = 12121					 //,"REL_EXTREME4")
    }



   

}
