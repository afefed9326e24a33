/*
 * Turns an integer command-type code into a WPF DataTemplate that shows an icon, for use in data
 * bindings. Two static ResourceDictionary fields are loaded from XAML files in the PcDmisViews
 * assembly when the class is first used. The constructor merges the second dictionary into the
 * first, so key lookups search both. Convert checks that the bound value is a boxed int, picks a
 * resource key through one large switch, and casts the entry it finds to DataTemplate. Codes
 * without a case, and values that are not ints, get the "UnKnownIcon" key; ConvertBack is not
 * supported.
 */
using System;
using System.Globalization;
using System.Windows.Data;
using System.Windows;

namespace PcDmisViews.Converters
{
    /// <summary>
    /// The converter keeps no data of its own per instance: every instance reads the same static
    /// iconsResources, so a dictionary merged into it is seen by all instances at once. Convert's
    /// result depends only on the bound value, which makes the switch a fixed table from code to
    /// key. To change the icon for a code, either edit the key in its case or change the XAML entry
    /// that the key names.
    /// </summary>
    public class CommandTypeToIconConverter : IValueConverter
    {

        /// <summary>
        /// Lookup table for every case in Convert. Assigning Source in the object initializer makes
        /// WPF load the XAML at that moment, and for a static field that happens once, during type
        /// initialization, before the first instance is built. The pack URI names a resource
        /// compiled into the PcDmisViews assembly, so the XAML file must be built into that
        /// assembly. If the load throws, the class cannot be used: C# then raises
        /// TypeInitializationException on each later access to the type.
        /// </summary>
        private static ResourceDictionary iconsResources = new ResourceDictionary { Source = new Uri("pack://application:,,,/PcDmisViews;Component/Resources/SummaryTreeViewIcons.xaml") };
        /// <summary>
        /// Second icon set, loaded the same way. Convert never indexes this field by name. Its
        /// entries become reachable only through iconsResources after the constructor has added it
        /// to the merged dictionaries, so any key used in the switch may be resolved from this file
        /// instead of the first one.
        /// </summary>
        private static ResourceDictionary featureicons = new ResourceDictionary { Source = new Uri("pack://application:,,,/PcDmisViews;Component/Resources/PCDMISFeatureIcons.xaml") };

        /// <summary>
        /// Convert is an instance method, so an instance has always been constructed before the
        /// first conversion, and the merge below is already in place when a lookup runs. The merge
        /// acts on the shared static dictionary, not on a copy held by this instance.
        /// </summary>
        public CommandTypeToIconConverter()
        {
            // Indexing a ResourceDictionary checks its own entries first and then its merged
            // dictionaries. When both XAML files define the same key, the entry from the first
            // file is returned and the one from this file is hidden.
            iconsResources.MergedDictionaries.Add(featureicons);
        }

        /// <summary>
        /// The binding engine calls this with the source value each time the binding updates. Only
        /// value is read; targetType, parameter and culture have no effect. Worked example: an int
        /// 1106 and an int 1107 fall into the same case and both return the entry keyed
        /// "Distance-Dimension". An int 3 matches no case and returns the "UnKnownIcon" entry. The
        /// result is whatever the dictionary holds for the chosen key, cast to DataTemplate.
        /// </summary>
        public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            // Starts as null. Each case, the default and the else branch all assign it before the
            // return, so this initial value is always overwritten. Null can reach the caller only
            // if a lookup itself yields no object for its key.
            DataTemplate template = null;

            // The type test accepts only a boxed int. A null value, a string such as "1106", or a
            // boxed long, short or double takes the else branch and shows the unknown icon, even
            // when its number equals a listed code. The bound source property therefore has to
            // supply an int.
            if (value is int)
            {
                // C# rejects duplicate case labels at compile time, so each code appears once in
                // the whole switch, even though many codes share a key: 603, 241 and 271 all
                // return "SurfacePoint". Before adding a code, search the full switch, because a
                // code already listed in another group stops the build. The order of the cases and
                // the group comments do not affect which key a value selects; matching is by exact
                // value.
                switch ((int)value)
                {
                    case 12345: // Header 
                        // Every assignment in the switch uses an explicit cast, which is checked
                        // at run time. If the entry stored under a key is not a DataTemplate, the
                        // cast throws InvalidCastException out of Convert instead of returning a
                        // value.
                        template = (DataTemplate)iconsResources["Header"]; 
                        break;

                    case 752: // Group
                        // Keys are string objects looked up in the dictionary, so each must match
                        // the x:Key of an entry in one of the two XAML files character for
                        // character, including case and hyphens. Renaming an entry in XAML without
                        // changing the key here leaves that code without its intended icon.
                        template = (DataTemplate)iconsResources["GroupIcon"];
                        break;

                    //base
                    case 61:    // ProbeCommand
                        // In the probe group, 61 has its own key, and 10063, 10064 and 10065 each
                        // get a separate key rather than sharing the probe icon.
                        template = (DataTemplate)iconsResources["ProbeIcon"];
                        break;
                    case 10063: // ProbeContact
                        template = (DataTemplate)iconsResources["ProbeContact"];
                        break;
                    case 10064: // ProbeVision
                        template = (DataTemplate)iconsResources["ProbeVision"];
                        break;
                    case 10065: // ProbeLaser
                        template = (DataTemplate)iconsResources["ProbeLaser"];
                        break;
                    case 62:    // PrehitDistanceCommand
                    case 63:    // TouchSpeedCommand
                        // 62 and 63 share this statement by stacking empty case labels. C# allows
                        // fall-through only from a label with no statements, so placing a
                        // statement between the two labels would need its own break and would
                        // split them.
                        template = (DataTemplate)iconsResources["TempComp"];
                        break;
                    case 404:    // ReadTempCommand
                        // 404 has its own "ReadTemp" key, separate from the "TempComp" key used by
                        // 62 and 63.
                        template = (DataTemplate)iconsResources["ReadTemp"];
                        break;
                    case 10050:    // ManualMode
                        // 10050 and 10049 are adjacent codes with separate keys, "ManualMode" and
                        // "DCCMode".
                        template = (DataTemplate)iconsResources["ManualMode"];
                        break;
                    case 10049:    // DCCMode
                        template = (DataTemplate)iconsResources["DCCMode"];
                        break;
                    case 180:    // DimensionFormatCommand
                        // 180 selects "DimensionFormat". The nearby numbers 179 and 182 are
                        // different codes, with the keys "TableFormat" and "DimensionInfoIcon"
                        // further down.
                        template = (DataTemplate)iconsResources["DimensionFormat"];
                        break;

                    // align comands
                    case 1:
                    case 12:
                    case 13:
                    case 15:
                    case 17:
                        // Five alignment codes, 1, 12, 13, 15 and 17, are stacked onto the
                        // "Align-New" key. The remaining alignment codes, 16, 18, 123, 11, 115, 10
                        // and 9, each have a key of their own below.
                        template = (DataTemplate)iconsResources["Align-New"];
                        break;
                    case 16:
                        template = (DataTemplate)iconsResources["Align-PointCloud"];
                        break;
                    case 18:
                        template = (DataTemplate)iconsResources["Align-Mesh"];
                        break;
                    case 123:
                        // 123 is grouped with the alignment cases although its number lies far
                        // from the others. Grouping in the source is only for reading and has no
                        // effect on matching.
                        template = (DataTemplate)iconsResources["Align-Bundle"];
                        break;
                    case 11:
                        template = (DataTemplate)iconsResources["Align-Equate"];
                        break;
                    case 115:
                        template = (DataTemplate)iconsResources["Align-Leap-Frog"];
                        break;
                    case 10:
                        template = (DataTemplate)iconsResources["Align-Recall"];
                        break;
                    case 9:
                        template = (DataTemplate)iconsResources["Align-Save"];
                        break;

                    // Dimensions

                    case 1109:     //AngleDimension
                        // Most dimension codes fall in 1100 to 1118, and every number in that
                        // range has a case. The codes 1000, 1200, 1301, 1320 and 1321 lie outside
                        // that range, and 10125 also sits among these cases. A code's position in
                        // the source does not change the match.
                        template = (DataTemplate)iconsResources["Angle-Dimension"];
                        break;

                    case 10125:     //ESF
                        // 10125 lies in the 10000s yet is grouped with the dimensions. Together
                        // with the cases in other groups, it completes a run in which every code
                        // from 10000 through 10129 has a case, so no value in that range reaches
                        // the default.
                        template = (DataTemplate)iconsResources["ESF"];
                        break;

                    case 1112:     //AngularityDimension
                        template = (DataTemplate)iconsResources["Angularity-Dimension"];
                        break;

                    case 1101:     //CircularityDimension
                        template = (DataTemplate)iconsResources["Circularity-Dimension"];
                        break;

                    case 1117:     //CircularRunoutDimension
                        // Like every key, "Cirular-Runout-Dimension" is looked up exactly as
                        // written. The XAML entry must carry identical text for code 1117 to get
                        // its icon.
                        template = (DataTemplate)iconsResources["Cirular-Runout-Dimension"];
                        break;

                    case 1114:     //CoaxialityDimension
                        template = (DataTemplate)iconsResources["Coaxiality-Dimension"];
                        break;

                    case 1116:     //CylindricityDimension
                        template = (DataTemplate)iconsResources["Cylindricity-Dimension"];
                        break;

                    case 1108:     //Dimension3DAngle
                        template = (DataTemplate)iconsResources["Dimension-Angle-3D"];
                        break;

                    case 1111:     //ConcentricityDimension
                        template = (DataTemplate)iconsResources["Dimension-Concentricity"];
                        break;

                    case 1100:     //StraightnessDimension
                        template = (DataTemplate)iconsResources["Dimension-Straightness"];
                        break;

                    case 1106:     //DistanceDimension
                    case 1107:     //DistanceDimension2D
                        // 1106 and 1107 share the "Distance-Dimension" entry through fall-through,
                        // in the same way that 1320 and 1321 share "Size-Dimension" below. The
                        // second code in each pair gets no separate icon.
                        template = (DataTemplate)iconsResources["Distance-Dimension"];
                        break;

                    case 1102:     //FlatnessDimension
                        template = (DataTemplate)iconsResources["Flatness-Dimension"];
                        break;

                    case 1000:     //LocationDimension
                        template = (DataTemplate)iconsResources["Location-Dimension"];
                        break;

                    case 1301:     //DimensionLocationInBetween
                        template = (DataTemplate)iconsResources["Location-In-Between-Dimension"];
                        break;

                    case 1113:     //DimensionManualKeyin
                        template = (DataTemplate)iconsResources["Manual-Keyin-Dimension"];
                        break;

                    case 1104:     //ParallelismDimension
                        template = (DataTemplate)iconsResources["Parallelism-Dimension"];
                        break;

                    case 1103:     //PerpendicularityDimension
                        template = (DataTemplate)iconsResources["Perpendicularity-Dimension"];
                        break;

                    case 1200:     //PositionDimension
                        template = (DataTemplate)iconsResources["Position-Dimension"];
                        break;

                    case 1118:     //ProfileLineDimension
                        template = (DataTemplate)iconsResources["Profile-Line-Dimension"];
                        break;

                    case 1320:     //SizeDimension
                    case 1321:     //SizeDimension2D
                        template = (DataTemplate)iconsResources["Size-Dimension"];
                        break;

                    case 1105:     //SurfaceProfileDimension
                        template = (DataTemplate)iconsResources["Surface-Profile-Dimension"];
                        break;

                    case 1115:     //SymmetryDimension
                        template = (DataTemplate)iconsResources["Symmetry-Dimension"];
                        break;

                    case 1110:     //TotalRunoutDimension
                        template = (DataTemplate)iconsResources["Total-Runout-Dimension"];
                        break;

                    //visions
                    case 905:   //Camera
                    // Most feature cases in this block pair one code, such as 612 or 905, with a
                    // second code in the 240s to 280s, such as 245 or 253, so both codes resolve
                    // to the same key. The same shape keys are reached again from later blocks:
                    // "Circle", for instance, is also returned for 270, 202, 3003 and the
                    // constructed-circle codes.
                    case 253:
                        template = (DataTemplate)iconsResources["Camera"];
                        break;

                    case 605:   //AnglePoint
                    case 249:
                        template = (DataTemplate)iconsResources["AnglePoint"];
                        break;

                    case 612:   //Circle
                    case 245:
                        template = (DataTemplate)iconsResources["Circle"];
                        break;

                    case 615:   //Cone
                        // 615 has no partner label here. 281, 205 and the constructed-cone codes
                        // return "Cone" in later groups.
                        template = (DataTemplate)iconsResources["Cone"];
                        break;

                    case 606:   //CornerPoint
                        template = (DataTemplate)iconsResources["CornerPoint"];
                        break;

                    case 616:   //Cylinder
                        template = (DataTemplate)iconsResources["Cylinder"];
                        break;

                    case 559:    //3d Circle
                    case 604:   //EdgePoint
                    case 242:
                        // Three labels land on "EdgePoint" here: 559, 604 and 242. Code 276
                        // returns the same key in the next block.
                        template = (DataTemplate)iconsResources["EdgePoint"];
                        break;

                    case 621:   //Ellipse
                    case 244:
                        template = (DataTemplate)iconsResources["Ellipse"];
                        break;

                    case 282:
                    case 607:   //High Point
                        // 282 is listed before 607. The order of stacked labels does not matter,
                        // since any of them enters the same statement.
                        template = (DataTemplate)iconsResources["HighPoint"];
                        break;

                    case 614:   //Line
                    case 243:
                        template = (DataTemplate)iconsResources["Line"];
                        break;

                    case 622:   //NotchSlot
                        template = (DataTemplate)iconsResources["NotchSlot"];
                        break;

                    case 617:   //Plane
                        template = (DataTemplate)iconsResources["Plane"];
                        break;

                    case 627:   //Polygon
                        template = (DataTemplate)iconsResources["Polygon"];
                        break;

                    case 618:   //RoundSlot
                        template = (DataTemplate)iconsResources["RoundSlot"];
                        break;

                    case 613:   //Sphere
                        template = (DataTemplate)iconsResources["Sphere"];
                        break;

                    case 619:   //SquareSlot
                        template = (DataTemplate)iconsResources["SquareSlot"];
                        break;

                    case 603:   //SurfacePoint
                    case 241:
                        template = (DataTemplate)iconsResources["SurfacePoint"];
                        break;

                    case 602:   //VectorPoint
                        template = (DataTemplate)iconsResources["VectorPoint"];
                        break;


                    // Visions
                    case 247:
                        // A second vision block starts here. 247 and 252 select keys that no other
                        // code uses, "ScanFeat" and "Blob". Codes 246, 248, 250, 251 and 270 to
                        // 281 (except 274) reuse shape keys already returned above.
                        template = (DataTemplate)iconsResources["ScanFeat"];
                        break;
                    case 252:
                        template = (DataTemplate)iconsResources["Blob"];
                        break;
                    case 246:
                        // 246 returns "RoundSlot", the key already used by 618, 273, 208 and the
                        // constructed round-slot codes. Keys can be shared freely; only the
                        // numbers must stay unique.
                        template = (DataTemplate)iconsResources["RoundSlot"];
                        break;
                    case 248:
                        template = (DataTemplate)iconsResources["SquareSlot"];
                        break;
                    case 251:   // Polygon
                        template = (DataTemplate)iconsResources["Polygon"];
                        break;
                    case 250:   // NotchSlot
                        template = (DataTemplate)iconsResources["NotchSlot"];
                        break;
                    case 270:
                        template = (DataTemplate)iconsResources["Circle"];
                        break;
                    case 281:
                        template = (DataTemplate)iconsResources["Cone"];
                        break;
                    case 279:
                        template = (DataTemplate)iconsResources["Cylinder"];
                        break;
                    case 276:
                        template = (DataTemplate)iconsResources["EdgePoint"];
                        break;
                    case 277:
                        template = (DataTemplate)iconsResources["Line"];
                        break;
                    case 272:
                        template = (DataTemplate)iconsResources["Plane"];
                        break;
                    case 280:
                        template = (DataTemplate)iconsResources["Polygon"];
                        break;
                    case 273:
                        template = (DataTemplate)iconsResources["RoundSlot"];
                        break;
                    case 275:
                        template = (DataTemplate)iconsResources["Sphere"];
                        break;
                    case 278:
                        template = (DataTemplate)iconsResources["SquareSlot"];
                        break;
                    case 271:
                        template = (DataTemplate)iconsResources["SurfacePoint"];
                        break;
                    case 274:
                        // 274 is the only code in the 270 to 281 run whose key, "Flush-Gap", no
                        // other code uses.
                        template = (DataTemplate)iconsResources["Flush-Gap"];
                        break;

                    // A third run, 200 through 210, has a case for every number in that span. Most
                    // of its keys repeat the shape keys above, while 200's "Torus" is used by no
                    // other code. 210 shares "Constructed-Set" with 596 further down, and 201
                    // shares "Point" with the constructed-point codes.
                    case 202:
                        template = (DataTemplate)iconsResources["Circle"];
                        break;
                    case 205:
                        template = (DataTemplate)iconsResources["Cone"];
                        break;
                    case 210:
                        template = (DataTemplate)iconsResources["Constructed-Set"];
                        break;
                    case 206:
                        template = (DataTemplate)iconsResources["Cylinder"];
                        break;
                    case 204:
                        template = (DataTemplate)iconsResources["Line"];
                        break;
                    case 207:
                        template = (DataTemplate)iconsResources["Plane"];
                        break;
                    case 208:
                        template = (DataTemplate)iconsResources["RoundSlot"];
                        break;
                    case 203:
                        template = (DataTemplate)iconsResources["Sphere"];
                        break;
                    case 209:
                        template = (DataTemplate)iconsResources["SquareSlot"];
                        break;
                    case 200:
                        template = (DataTemplate)iconsResources["Torus"];
                        break;
                    case 201:
                        template = (DataTemplate)iconsResources["Point"];
                        break;
                    
                    //Constructed Features
                    case 520:   // CPLChar
                    // Fourteen constructed-circle codes share one assignment by stacking labels:
                    // 520 to 529, 536 to 538, and 3003. Codes 530 to 534 sit inside that span but
                    // return "Sphere" in a later group, so the ranges interleave and each number
                    // must be checked on its own.
                    case 521:   // CPLAmfl
                    case 522:   // CPLBflm
                    case 523:   // CPLBfOt
                    case 524:   // CPLBestFit
                    case 525:   // CPLBfCon
                    case 526:   // CPLCentR
                    case 527:   // CPLCenV
                    case 528:   // CPLDeve
                    case 529:   // CPLExtr
                    case 536:   // CPLPole
                    case 537:   // CPLPoRe
                    case 538:   // CPLPost
                    case 3003:  // Circle
                        template = (DataTemplate)iconsResources["Circle"];
                        break;
                        
                    case 551:   // CPLCAMRC
                    case 552:   // CPLCAMRC
                    case 553:   // CPLLAMRC
                    case 554:   // CPLLAXCF
                    case 555:   // CPLLAXCF
                    case 3006:  // Cone
                        // Codes 551 to 555 and 3006 give "Cone", six labels in one stacked group.
                        // The cylinder group further down has the same shape: five consecutive
                        // codes, 560 to 564, plus one code from the 3000s, 3007.
                        template = (DataTemplate)iconsResources["Cone"];
                        break;
                         
                    case 595:   // CPLAdjustFilter
                        // Codes 595 to 598 each map to their own "Constructed-" key. Only 596
                        // shares its key, "Constructed-Set", with another code: 210.
                        template = (DataTemplate)iconsResources["Constructed-Adjust-Filter"];
                        break;
                        
                    case 38 : // Curve
                        // 38 and 39 are low numbers placed among the constructed features. 39
                        // shares "Constructed-Surface" with 3009 through stacked labels, while 38
                        // is the only code for "Constructed-Curve".
                        template = (DataTemplate)iconsResources["Constructed-Curve"];
                        break;
                         
                    case 598:   // CPLFilter
                        template = (DataTemplate)iconsResources["Constructed-Filter"];
                        break;

                    case 597:   // CPLGeneric
                        template = (DataTemplate)iconsResources["Constructed-Generic"];
                        break;
                         
                    case 596:   // CPLSet
                        template = (DataTemplate)iconsResources["Constructed-Set"];
                        break;
                         
                    case 39:    // Surface
                    case 3009:  // Surface
                        template = (DataTemplate)iconsResources["Constructed-Surface"];
                        break;
                         
                    case 586:   // CPLWIDT
                    case 587:   // CPLWiNo
                    case 588:   // CPLWINO
                        // Three codes, 586, 587 and 588, are stacked onto "Constructed-Width", and
                        // no other code returns that key.
                        template = (DataTemplate)iconsResources["Constructed-Width"];
                        break;

                    case 560:   // CPLCAMRC
                    case 561:   // CPLCAMRC
                    case 562:   // CPLLAMRC
                    case 563:   // CPLLAXCF
                    case 564:   // CPLLAXCF
                    case 3007:  // Cylinder
                        template = (DataTemplate)iconsResources["Cylinder"];
                        break;
                         
                    case 580:   // CPLECFT
                    case 581:   // CPLECFL
                    case 582:   // CPLECOT
                    case 583:   // CPLELFT
                    case 584:   // CPLELFL
                    case 585:   // CPLELOT
                        // Six consecutive codes, 580 to 585, all give "Ellipse", the key also
                        // returned for 621 and 244 in the feature block.
                        template = (DataTemplate)iconsResources["Ellipse"];
                        break;

                    case 543:     //CPLFTMZ
                        // Every code from 539 through 550 has its own case, listed out of numeric
                        // order, and each returns "Line"; 557 below does the same. Because each
                        // case only assigns that one key, editing or removing one of them changes
                        // the icon for that single code and leaves the rest unaffected.
                        template = (DataTemplate)iconsResources["Line"];
                        break;
                    case 541:     //CPLLARC
                        template = (DataTemplate)iconsResources["Line"];
                        break;
                    case 546:     //CPLLTM1
                        template = (DataTemplate)iconsResources["Line"];
                        break;
                    case 542:     //CPLLXCF
                        template = (DataTemplate)iconsResources["Line"];
                        break;
                    case 547:     //CPLLZT2
                        template = (DataTemplate)iconsResources["Line"];
                        break;
                    case 548:     //CPLPR1P
                        template = (DataTemplate)iconsResources["Line"];
                        break;
                    case 549:     //CPLPR2P
                        template = (DataTemplate)iconsResources["Line"];
                        break;
                    case 550:
                        template = (DataTemplate)iconsResources["Line"];
                        break;
                    case 540:     //CPLLBFC
                        template = (DataTemplate)iconsResources["Line"];
                        break;
                    case 544:     //CPLAMS1
                        template = (DataTemplate)iconsResources["Line"];
                        break;
                    case 545:     //CPLAMS2
                        template = (DataTemplate)iconsResources["Line"];
                        break;
                    case 539:     //CPLLBF1
                        template = (DataTemplate)iconsResources["Line"];
                        break;
                     case 557:    // Featured Line
                        // 557 and 558, whose comments mark featured elements, give "Line" and
                        // "Point" respectively, each joining the larger group of its shape.
                        template = (DataTemplate)iconsResources["Line"];
                        break;

                     case 569:    //CPLPCRC
                        // Plane codes 569 to 578 have a case each, and 579 is stacked with 3002.
                        // All eleven codes from 569 to 579, plus 3002, return "Plane".
                        template = (DataTemplate)iconsResources["Plane"];
                        break;
                     case 570:    //CPLPCRC
                        template = (DataTemplate)iconsResources["Plane"];
                        break;
                     case 571:    //CPLPLRC
                        template = (DataTemplate)iconsResources["Plane"];
                        break;
                     case 572:    //CPLPSRP
                        template = (DataTemplate)iconsResources["Plane"];
                        break;
                     case 573:    //CPLPSXC
                        template = (DataTemplate)iconsResources["Plane"];
                        break;
                     case 574:    //CPLPS2P
                        template = (DataTemplate)iconsResources["Plane"];
                        break;
                     case 575:    //CPLPFXC
                        template = (DataTemplate)iconsResources["Plane"];
                        break;
                     case 576:    //CPLPF2P
                        template = (DataTemplate)iconsResources["Plane"];
                        break;
                     case 577:    //CPLPLXC
                        template = (DataTemplate)iconsResources["Plane"];
                        break;
                     case 578:    //CPLPLID
                        template = (DataTemplate)iconsResources["Plane"];
                        break;
                     case 579:    //FeatPlane
                     case 3002:  // Plane
                        template = (DataTemplate)iconsResources["Plane"];
                        break;

                     case 505:    //CPLRCAMRC
                        // Round-slot constructions 505 to 509 follow the same pattern, with 3004
                        // stacked on the last label. Spheres do the same with 530 to 534 and 3008,
                        // and square slots with 590 to 593 and 3005.
                        template = (DataTemplate)iconsResources["RoundSlot"];
                        break;
                     case 506:    //CPLRCFT
                        template = (DataTemplate)iconsResources["RoundSlot"];
                        break;
                     case 507:    //CPLRLAMRC
                        template = (DataTemplate)iconsResources["RoundSlot"];
                        break;
                     case 508:    //CPLRLXCF
                        template = (DataTemplate)iconsResources["RoundSlot"];
                        break;
                     case 509:    //CPLRLFXC
                     case 3004:  // Round Slot
                        template = (DataTemplate)iconsResources["RoundSlot"];
                        break;

                     case 530:    //CPLSCRC
                        template = (DataTemplate)iconsResources["Sphere"];
                        break;
                     case 531:    //CPLSLMZ
                        template = (DataTemplate)iconsResources["Sphere"];
                        break;
                     case 532:    //CPLSLRC
                        template = (DataTemplate)iconsResources["Sphere"];
                        break;
                     case 533:    //CPLSRTH
                        template = (DataTemplate)iconsResources["Sphere"];
                        break;
                     case 534:    //CPLSFXC
                     case 3008:  // Sphere
                        template = (DataTemplate)iconsResources["Sphere"];
                        break;

                     case 590:    //CPLSCAMRC
                        template = (DataTemplate)iconsResources["SquareSlot"];
                        break;
                     case 591:    //CPLSQFT
                        template = (DataTemplate)iconsResources["SquareSlot"];
                        break;
                     case 592:    //CPLSLAMRC
                        template = (DataTemplate)iconsResources["SquareSlot"];
                        break;
                     case 593:    //CPLSLFXC
                     case 3005:  // Square Slot
                        template = (DataTemplate)iconsResources["SquareSlot"];
                        break;

                     case 510:    //CPLRGAM
                        // Points 510 to 519 each have a case, and 558, 3000 and 3001 are stacked
                        // on the last one. That makes thirteen codes giving "Point" here, in
                        // addition to 201 above.
                        template = (DataTemplate)iconsResources["Point"];
                        break;
                     case 511:    //CPLR0FT
                        template = (DataTemplate)iconsResources["Point"];
                        break;
                     case 512:    //CPLRTZ1
                        template = (DataTemplate)iconsResources["Point"];
                        break;
                     case 513:    //CPLRTZ2
                        template = (DataTemplate)iconsResources["Point"];
                        break;
                     case 514:    //CPLRXZ1
                        template = (DataTemplate)iconsResources["Point"];
                        break;
                     case 515:    //CPLRXZ2
                        template = (DataTemplate)iconsResources["Point"];
                        break;
                     case 516:    //CPLRYZ1
                        template = (DataTemplate)iconsResources["Point"];
                        break;
                     case 517:    //CPLRYZ2
                        template = (DataTemplate)iconsResources["Point"];
                        break;
                     case 518:    //CPLSGS1
                        template = (DataTemplate)iconsResources["Point"];
                        break;
                     case 519:    //CPLSGS2
                        template = (DataTemplate)iconsResources["Point"];
                        break;
                     case 558:    // Featured Point
                     case 3000:  // Point
                     case 3001:  // Point
                        // Each code from 3000 to 3009 appears once, stacked at the end of its
                        // shape group: 3000 and 3001 for Point, 3002 for Plane, 3003 for Circle,
                        // 3004 for RoundSlot, 3005 for SquareSlot, 3006 for Cone, 3007 for
                        // Cylinder, 3008 for Sphere, and 3009 for Constructed-Surface.
                        template = (DataTemplate)iconsResources["Point"];
                        break;

                    case 2001:
                        // 2001 has its own point-cloud key. The related codes 2002, 2004 and 2012
                        // onward are handled near the end of the switch.
                        template = (DataTemplate)iconsResources["PointCloudIcon"];
                        break;

                    case 100:
                        // The key depends only on the number. 100 gives "PrehitDistanceIcon",
                        // while 62, whose comment names a prehit command, gives "TempComp".
                        // Likewise, 46 gives "TouchSpeedIcon" while 63 gives "TempComp", and 160
                        // gives "MoveSpeedIcon" while 45 gives "MoveSpeed".
                        template = (DataTemplate)iconsResources["PrehitDistanceIcon"];
                        break;
                    case 46:
                        template = (DataTemplate)iconsResources["TouchSpeedIcon"];
                        break;
                    case 101:
                        template = (DataTemplate)iconsResources["RetractDistanceIcon"];
                        break;
                    case 102:
                        template = (DataTemplate)iconsResources["CheckDistanceIcon"];
                        break;
                    case 160:
                        template = (DataTemplate)iconsResources["MoveSpeedIcon"];
                        break;
                    case 117:
                        template = (DataTemplate)iconsResources["ManualRetractIcon"];
                        break;
                    case 168:
                        template = (DataTemplate)iconsResources["FlyModeIcon"];
                        break;

                    //base

                    case 170:
                        // The first seven codes of this group, 170, 150, 182, 183, 1299, 21 and
                        // 151, are unrelated by number, and each selects a key that no other code
                        // in the switch uses.
                        template = (DataTemplate)iconsResources["CommentIcon"];
                        break;
                    case 150:
                        template = (DataTemplate)iconsResources["MovePointIcon"];
                        break;
                    case 182:
                        template = (DataTemplate)iconsResources["DimensionInfoIcon"];
                        break;
                    case 183:
                        template = (DataTemplate)iconsResources["PointInfoIcon"];
                        break;
                    case 1299:
                        template = (DataTemplate)iconsResources["DatumDefinitionsIcon"];
                        break;
                    case 21:
                        template = (DataTemplate)iconsResources["SetActiveWorkPlanesIcon"];
                        break;
                    case 151:
                        template = (DataTemplate)iconsResources["MoveClearancePlaneIcon"];
                        break;
                    case 2121:
                        // 2121 alone selects "CaliperIcon", while 2119 and 2120 are stacked onto
                        // "ThicknessGageScanIcon".
                        template = (DataTemplate)iconsResources["CaliperIcon"];
                        break;
                    case 2120:
                    case 2119:
                        template = (DataTemplate)iconsResources["ThicknessGageScanIcon"];
                        break;
                    case 12352:
                        // Report-related codes in the 12345 to 12357 span are spread over several
                        // groups. The header, 12352, 12353 and 12348 appear here or above, while
                        // 12350 and 12354 to 12357 appear further down, each with a distinct key.
                        template = (DataTemplate)iconsResources["CustomReportIcon"];
                        break;
                    case 12353:
                        template = (DataTemplate)iconsResources["TemplateReportIcon"];
                        break;
                    case 12348:
                        template = (DataTemplate)iconsResources["LegacyReportIcon"];
                        break;
                    case 10108:
                        template = (DataTemplate)iconsResources["ExcelFormReportIcon"];
                        break;
                    case 10109:
                        // Codes 10108 through 10129 form one consecutive run, with a distinct key
                        // per code. 10125 is the one member placed in the dimension group instead
                        // of here.
                        template = (DataTemplate)iconsResources["WeightCompensation"];
                        break;
                    case 10110:
                        template = (DataTemplate)iconsResources["AdvancedTemperatureCompensation"];
                        break;
                    case 10111:
                        template = (DataTemplate)iconsResources["MoveFeature"];
                        break;
                    case 10112:
                        template = (DataTemplate)iconsResources["UseParameterSet"];
                        break;
                    case 10113:
                         template = (DataTemplate)iconsResources["BladeCOPCommand"];
                        break;
                    case 10114:
                        template = (DataTemplate)iconsResources["BladeReportCommand"];
                        break;
                    case 10115:
                        template = (DataTemplate)iconsResources["BladeScanCommand"];
                        break;
                    case 10116:
                        template = (DataTemplate)iconsResources["BladeScanPlus"];
                        break;
                    case 10117:
                        template = (DataTemplate)iconsResources["ExtractActualCurve"];
                        break;
                    case 10118:
                        template = (DataTemplate)iconsResources["PassThruToController"];
                        break;
                    case 10119:
                        template = (DataTemplate)iconsResources["PCDQuindosCommand"];
                        break;
                    case 10120:
                        template = (DataTemplate)iconsResources["RoughnessEvaluation"];
                        break;
                    case 10121:
                        template = (DataTemplate)iconsResources["RoughnessScan"];
                        break;
                    case 10122:
                        template = (DataTemplate)iconsResources["ValveSeat"];
                        break;
                    case 10123:
                        template = (DataTemplate)iconsResources["CheckCalibrationLimits"];
                        break;
                    case 10124:
                        template = (DataTemplate)iconsResources["BladeNominalsEditor"];
                        break;
                    case 10126:
                        template = (DataTemplate)iconsResources["SurfaceScan"];
                        break;
                    case 10127:
                        template = (DataTemplate)iconsResources["MoveSet"];
                        break;
                    case 10128:
                        template = (DataTemplate)iconsResources["EquatorModeIcon"];
                        break;
                    case 10129:
                        template = (DataTemplate)iconsResources["ConstructedRoughnessScan"];
                        break;
                    case 176:
                        template = (DataTemplate)iconsResources["AnalysisIcon"];
                        break;
                    case 751:
                        template = (DataTemplate)iconsResources["PrintReportIcon"];
                        break;
                    case 702:
                        template = (DataTemplate)iconsResources["DisplayMetaFileIcon"];
                        break;
                    case 50:
                        // 50 and 51 are neighbouring codes with separate keys, "ViewSetsIcon" and
                        // "RecallViewset".
                        template = (DataTemplate)iconsResources["ViewSetsIcon"];
                        break;
                    case 195:
                        template = (DataTemplate)iconsResources["AssignmentIcon"];
                        break;
                    case 12346:
                        template = (DataTemplate)iconsResources["BasicScriptIcon"];
                        break;
                    case 175:
                        template = (DataTemplate)iconsResources["ExternalCommandIcon"];
                        break;
                    case 22:
                        template = (DataTemplate)iconsResources["AttachMeasurementRoutinesIcon"];
                        break;
                    case 1322:
                        template = (DataTemplate)iconsResources["SimultaneousToleranceIcon"];
                        break;
                    case 192:
                        template = (DataTemplate)iconsResources["ReadPointIcon"];
                        break;
                    case 171:
                        template = (DataTemplate)iconsResources["LoadMachineIcon"];
                        break;
                    case 143:
                        template = (DataTemplate)iconsResources["AutoCalibrateProbeIcon"];
                        break;
                    case 99:
                        template = (DataTemplate)iconsResources["ClampDistanceIcon"];
                        break;
                    case 95:
                        template = (DataTemplate)iconsResources["ArrayIndexIcon"];
                        break;
                    case 189:
                        template = (DataTemplate)iconsResources["XMLStatisticsIcon"];
                        break;
                    case 191:
                        template = (DataTemplate)iconsResources["TraceFieldIcon"];
                        break;
                    case 190:
                        template = (DataTemplate)iconsResources["StatisticsIcon"];
                        break;
                    case 114:
                        template = (DataTemplate)iconsResources["DisplayPrecisionIcon"];
                        break;
                    case 196:
                        template = (DataTemplate)iconsResources["PositiveReporting"];
                        break;
                    case 45:
                        // 45, 47, 48 and 49 give speed keys without the "Icon" suffix that 46
                        // uses. Each key must exist in XAML under exactly the spelling written in
                        // its own case.
                        template = (DataTemplate)iconsResources["MoveSpeed"];
                        break;
                    case 47:
                        template = (DataTemplate)iconsResources["ScanSpeed"];
                        break;
                    case 48:
                        template = (DataTemplate)iconsResources["RotabSpeed"];
                        break;
                    case 49:
                        template = (DataTemplate)iconsResources["WristSpeed"];
                        break;
                    case 112:
                        template = (DataTemplate)iconsResources["Acceleration"];
                        break;
                    case 51:
                        template = (DataTemplate)iconsResources["RecallViewset"];
                        break;
                    case 70:
                        // Flow-control codes 70, 71 and 72 cover loops and labels. Codes 10031
                        // through 10048 follow with no gaps and one key each, split between the
                        // "GoTo" keys (10031 to 10039) and the "If" keys (10040 to 10048).
                        template = (DataTemplate)iconsResources["LoopStart"];
                        break;
                    case 71:
                        template = (DataTemplate)iconsResources["LoopEnd"];
                        break;
                    case 72:
                        template = (DataTemplate)iconsResources["Label"];
                        break;
                    case 10031:
                        template = (DataTemplate)iconsResources["GoTo"];
                        break;
                    case 10032:
                        template = (DataTemplate)iconsResources["GoToEndWhile"];
                        break;
                    case 10033:
                        template = (DataTemplate)iconsResources["GoToDo"];
                        break;
                    case 10034:
                        template = (DataTemplate)iconsResources["GoToEndIf"];
                        break;
                    case 10035:
                        template = (DataTemplate)iconsResources["GoToEndElseIf"];
                        break;
                    case 10036:
                        template = (DataTemplate)iconsResources["GoToEndElse"];
                        break;
                    case 10037:
                        template = (DataTemplate)iconsResources["GoToEndCase"];
                        break;
                    case 10038:
                        template = (DataTemplate)iconsResources["GoToEndDefaultCase"];
                        break;
                    case 10039:
                        template = (DataTemplate)iconsResources["GoToEndSelect"];
                        break;
                    case 10040:
                        template = (DataTemplate)iconsResources["IfGoTo"];
                        break;
                    case 10041:
                        template = (DataTemplate)iconsResources["IfWhile"];
                        break;
                    case 10042:
                        template = (DataTemplate)iconsResources["IfUntil"];
                        break;
                    case 10043:
                        template = (DataTemplate)iconsResources["If"];
                        break;
                    case 10044:
                        template = (DataTemplate)iconsResources["IfElseIf"];
                        break;
                    case 10045:
                        template = (DataTemplate)iconsResources["IfElse"];
                        break;
                    case 10046:
                        template = (DataTemplate)iconsResources["IfCase"];
                        break;
                    case 10047:
                        template = (DataTemplate)iconsResources["IfDefaultCase"];
                        break;
                    case 10048:
                        template = (DataTemplate)iconsResources["IfESelect"];
                        break;
                    case 75:
                        // Subroutine and error-handling codes 75 to 78 are consecutive, and each
                        // has its own key.
                        template = (DataTemplate)iconsResources["StartSubRoutine"];
                        break;
                    case 76:
                        template = (DataTemplate)iconsResources["CallSubRoutine"];
                        break;
                    case 77:
                        template = (DataTemplate)iconsResources["EndSubRoutine"];
                        break;
                    case 78:
                        template = (DataTemplate)iconsResources["OnError"];
                        break;
                    case 10014:
                        // File I/O codes run without gaps from 10014 through 10030, seventeen
                        // cases with one key each. 97 gets "DmisIO" separately.
                        template = (DataTemplate)iconsResources["FileIOOpenIOMode"];
                        break;
                    case 10015:
                        template = (DataTemplate)iconsResources["FileIOCloseIOMode"];
                        break;
                    case 10016:
                        template = (DataTemplate)iconsResources["FileIOWriteLine"];
                        break;
                    case 10017:
                        template = (DataTemplate)iconsResources["FileIOReadLine"];
                        break;
                    case 10018:
                        template = (DataTemplate)iconsResources["FileIOWriteCharacter"];
                        break;
                    case 10019:
                        template = (DataTemplate)iconsResources["FileIOReadCharacter"];
                        break;
                    case 10020:
                        template = (DataTemplate)iconsResources["FileIOWriteBlock"];
                        break;
                    case 10021:
                        template = (DataTemplate)iconsResources["FileIOReadBlock"];
                        break;
                    case 10022:
                        template = (DataTemplate)iconsResources["FileIORewind"];
                        break;
                    case 10023:
                        template = (DataTemplate)iconsResources["FileIOSavePosition"];
                        break;
                    case 10024:
                        template = (DataTemplate)iconsResources["FileIORecallPosition"];
                        break;
                    case 10025:
                        template = (DataTemplate)iconsResources["FileIOCopyIOMode"];
                        break;
                    case 10026:
                        template = (DataTemplate)iconsResources["FileIOMoveIOMode"];
                        break;
                    case 10027:
                        template = (DataTemplate)iconsResources["FileIODeleteIOMode"];
                        break;
                    case 10028:
                        template = (DataTemplate)iconsResources["FileIOFileExists"];
                        break;
                    case 10029:
                        template = (DataTemplate)iconsResources["FileIODialog"];
                        break;
                    case 10030:
                        template = (DataTemplate)iconsResources["FileIOReadUpto"];
                        break;
                    case 97:
                        template = (DataTemplate)iconsResources["DmisIO"];
                        break;

                    //machine         
                    case 10000:
                        // 10000 and 10001 open the 10000 range. Together with the basic-scan cases
                        // 10002 to 10013 further down, every code from 10000 to 10013 has a case.
                        template = (DataTemplate)iconsResources["RMeasWithMode"];
                        break;                    
                    case 10001:
                        template = (DataTemplate)iconsResources["RMeasWithOutMode"];
                        break;
                    case 111:
                        template = (DataTemplate)iconsResources["OptionProbe"];
                        break;
                    case 113:
                        template = (DataTemplate)iconsResources["PolarVectorComp"];
                        break;

                    case 116:
                        template = (DataTemplate)iconsResources["PointAutoTrigger"];
                        break;

                    case 118:
                        template = (DataTemplate)iconsResources["VideoSetUp"];
                        break;
                    case 10099:
                        // Codes 10099 to 10102 come in on/off and set/reset pairs, with each half
                        // of a pair selecting its own key.
                        template = (DataTemplate)iconsResources["IgnoreMotionErrorsOn"];
                        break;
                    case 10100:
                        template = (DataTemplate)iconsResources["IgnoreMotionErrorsOff"];
                        break;
                    case 10101:
                        template = (DataTemplate)iconsResources["IOChannelOperationSet"];
                        break;
                    case 10102:
                        template = (DataTemplate)iconsResources["IOChannelOperationReset"];
                        break;
                    case 121:
                        template = (DataTemplate)iconsResources["ArticulatedArmConfig"];
                        break;
                    case 122:
                        template = (DataTemplate)iconsResources["VIdent"];
                        break;
                    case 130:
                        template = (DataTemplate)iconsResources["ClearancePlane"];
                        break;
                    case 140:
                        template = (DataTemplate)iconsResources["ProbeCompensation"];
                        break;
                    case 141:
                        template = (DataTemplate)iconsResources["SphereCalibration"];
                        break;
                    case 142:
                        template = (DataTemplate)iconsResources["CalibAssembly"];
                        break;

                    case 144:
                        template = (DataTemplate)iconsResources["AutoCalibMulipleArm"];
                        break;
                    case 152:
                        // Move codes between 150 and 163 are split across groups: 150 and 151 are
                        // in the base group above, 152 to 158 and 161 to 163 are here, and 160
                        // sits with the probe-distance keys.
                        template = (DataTemplate)iconsResources["MoveProbeHead9"];
                        break;
                    case 153:
                        template = (DataTemplate)iconsResources["MoveRotab"];
                        break;
                    case 154:
                        template = (DataTemplate)iconsResources["MoveIncrement"];
                        break;
                    case 155:
                        template = (DataTemplate)iconsResources["MoveCircular"];
                        break;
                    case 156:
                        template = (DataTemplate)iconsResources["MovePH9Offset"];
                        break;
                    case 157:
                        template = (DataTemplate)iconsResources["MoveSync"];
                        break;
                    case 158:
                        template = (DataTemplate)iconsResources["MoveSweep"];
                        break;
                    case 162:
                        template = (DataTemplate)iconsResources["MoveAll"];
                        break;
                    case 161:
                        template = (DataTemplate)iconsResources["MoveExclusive"];
                        break;
                    case 163:
                        template = (DataTemplate)iconsResources["MoveClearPoint"];
                        break;
                    case 172:
                        template = (DataTemplate)iconsResources["LoadFixture"];
                        break;
                    case 173:
                        template = (DataTemplate)iconsResources["ColumnLoad"];
                        break;
                    case 179:
                        template = (DataTemplate)iconsResources["TableFormat"];
                        break;
                    case 181:
                        template = (DataTemplate)iconsResources["Column132"];
                        break;
                    case 132:
                        // 132 and 185 return the same key, "GageDimInfo", from two separate cases.
                        template = (DataTemplate)iconsResources["GageDimInfo"];
                        break;
                    case 185:
                        template = (DataTemplate)iconsResources["GageDimInfo"];
                        break;
                    case 186:
                        template = (DataTemplate)iconsResources["Radius2DDimInfo"];
                        break;

                    //obs
                    case 2:
                        template = (DataTemplate)iconsResources[""];
                        break;

                    //vision
                    case 193:
                        // 193 and 194 are vision settings placed here. Codes 10002 to 10013 follow
                        // with one basic-scan key each.
                        template = (DataTemplate)iconsResources["GapOnly"];
                        break;
                    case 194:
                        template = (DataTemplate)iconsResources["RetroLinearOnly"];
                        break;
                    case 10002:
                        template = (DataTemplate)iconsResources["BasicScanEdge"];
                        break;
                    case 10003:
                        template = (DataTemplate)iconsResources["BasicScanAngle"];
                        break;
                    case 10004:
                        template = (DataTemplate)iconsResources["BasicScanCirlce"];
                        break;
                    case 10005:
                        template = (DataTemplate)iconsResources["BasicScanCylinder"];
                        break;
                    case 10006:
                        template = (DataTemplate)iconsResources["BasicScanLinear"];
                        break;
                    case 10007:
                        template = (DataTemplate)iconsResources["BasicScanStraightLine"];
                        break;
                    case 10008:
                        template = (DataTemplate)iconsResources["BasicScanNull"];
                        break;
                    case 10009:
                        template = (DataTemplate)iconsResources["BasicScanPerimeter"];
                        break;
                    case 10010:
                        template = (DataTemplate)iconsResources["BasicScanFreedom"];
                        break;
                    case 10011:
                        template = (DataTemplate)iconsResources["BasicScanRotary"];
                        break;
                    case 10012:
                        template = (DataTemplate)iconsResources["BasicScanUV"];
                        break;
                    case 10013:
                        template = (DataTemplate)iconsResources["BasicScanGrid"];
                        break;

                    //tracker
                    //dcc
                    case 10066:
                        // DCC scan codes 10066 to 10074 are listed out of numeric order, with
                        // 10070 after 10073, which does not affect matching. Every number in that
                        // run has a case.
                        template = (DataTemplate)iconsResources["DCCScanLinearOpen"];
                        break;
                    case 10067:
                        template = (DataTemplate)iconsResources["DCCScanLinearClose"];
                        break;
                    case 10068:
                        template = (DataTemplate)iconsResources["DCCScanPatch"];
                        break;
                    case 10071:
                        template = (DataTemplate)iconsResources["DCCScanSectionScan"];
                        break;
                    case 10069:
                        template = (DataTemplate)iconsResources["DCCScanPerimeterScan"];
                        break;
                    case 10072:
                        template = (DataTemplate)iconsResources["DCCScanRotaryScan"];
                        break;
                    case 10073:
                        template = (DataTemplate)iconsResources["DCCScanUVScan"];
                        break;
                    case 10070:
                        template = (DataTemplate)iconsResources["DCCScanFreeFormScan"];
                        break;
                    case 10074:
                        template = (DataTemplate)iconsResources["DCCScanGridScan"];
                        break;
                    case 10103:
                        template = (DataTemplate)iconsResources["DCCScanHProbe"];
                        break;
                    case 10104:
                        template = (DataTemplate)iconsResources["DCCScanManualTTP"];
                        break;
                    case 10075:
                        // Manual scan codes 10075 to 10078 are consecutive. The related 10105 and
                        // 10107 appear a little further down, out of order with 10106, which
                        // belongs to the tracker group.
                        template = (DataTemplate)iconsResources["ManualScanFixedDelta"];
                        break;
                    case 10076:
                        template = (DataTemplate)iconsResources["ManualScanTimeDelta"];
                        break;
                    case 10077:
                        template = (DataTemplate)iconsResources["ManualScanVariableDelta"];
                        break;
                    case 10078:
                        template = (DataTemplate)iconsResources["ManualScanCutAxis"];
                        break;
                    case 10107:
                        template = (DataTemplate)iconsResources["ManualFreeFormTech"];
                        break;
                    case 10105:
                        template = (DataTemplate)iconsResources["ManualScanLineTech"];
                        break;

                    case 215:
                        // 215 and the tracker codes 231 to 233 sit in the dcc block, each with a
                        // key of its own.
                        template = (DataTemplate)iconsResources["AnyOrderExecutionTol"];
                        break;
                    case 232:
                        template = (DataTemplate)iconsResources["PlaneAutoTrigger"];
                        break;
                    case 231:
                        template = (DataTemplate)iconsResources["PointManualTrigger"];
                        break;
                    case 233:
                        template = (DataTemplate)iconsResources["TrackerLevelToGravity"];
                        break;
                    case 262:
                        template = (DataTemplate)iconsResources["ProbeChangerData"];
                        break;
                    case 400:
                        template = (DataTemplate)iconsResources["CustomCommand"];
                        break;
                    case 10079:
                        // Tracker codes 10079 through 10098 are consecutive, and each selects its
                        // own key. 10106 belongs to the same family but is listed at the end of
                        // the run.
                        template = (DataTemplate)iconsResources["TrackerCustomInitialize"];
                        break;
                    case 10080:
                        template = (DataTemplate)iconsResources["TrackerCustomStableProbing"];
                        break;
                    case 10081:
                        template = (DataTemplate)iconsResources["TrackerCustomGoBirdBath"];
                        break;
                    case 10082:
                        template = (DataTemplate)iconsResources["TrackerCustomSixDOFPosition"];
                        break;
                    case 10083:
                        template = (DataTemplate)iconsResources["TrackerCustomFind"];
                        break;
                    case 10084:
                        template = (DataTemplate)iconsResources["TrackerCustomReleaseMotors"];
                        break;
                    case 10085:
                        template = (DataTemplate)iconsResources["TrackerCustomLaser"];
                        break;
                    case 10086:
                        template = (DataTemplate)iconsResources["TrackerCustomVideoLaser"];
                        break;
                    case 10087:
                        template = (DataTemplate)iconsResources["TrackerCustomNivelTiltReadoutStartStop"];
                        break;
                    case 10088:
                        template = (DataTemplate)iconsResources["TrackerCustomNivelStartMonitoring"];
                        break;
                    case 10089:
                        template = (DataTemplate)iconsResources["TrackerCustomSwitchFace"];
                        break;
                    case 10090:
                        template = (DataTemplate)iconsResources["TrackerCustomPowerLock"];
                        break;
                    case 10091:
                        template = (DataTemplate)iconsResources["TrackerCustomSetMeasurementProfilesStandard"];
                        break;
                    case 10092:
                        template = (DataTemplate)iconsResources["TrackerCustomSetMeasurementProfileFast"];
                        break;
                    case 10093:
                        template = (DataTemplate)iconsResources["TrackerCustomSetMeasurementProfilePrecise"];
                        break;
                    case 10094:
                        template = (DataTemplate)iconsResources["TrackerCustomSetMeasurementProfileOutdoor"];
                        break;
                    case 10095:
                        template = (DataTemplate)iconsResources["TrackerCustomSetMeasurementProfileContinuousDistance"];
                        break;
                    case 10096:
                        template = (DataTemplate)iconsResources["TrackerCustomSetMeasurementProfileContinuousTime"];
                        break;
                    case 10097:
                        template = (DataTemplate)iconsResources["TrackerCustomTwoFace"];
                        break;
                    case 10098:
                        template = (DataTemplate)iconsResources["TrackerCustom"];
                        break;
                    case 10106:
                        template = (DataTemplate)iconsResources["TrackerCustomGoTrackerZeroPosition"];
                        break;

                    //tps
                    case 402:
                        // 402, 403 and 410 lie near 400 and 404, which are handled in other groups
                        // with their own keys.
                        template = (DataTemplate)iconsResources["TPSCustom"];
                        break;
                    case 403:
                        template = (DataTemplate)iconsResources["ScanDensity"];
                        break;
                    case 410:
                        template = (DataTemplate)iconsResources["LaserStripeSpacing"];
                        break;
                    case 12355:
                        template = (DataTemplate)iconsResources["HyperReport"];
                        break;
                    case 12350:
                        template = (DataTemplate)iconsResources["HyperForm"];
                        break;
                    case 12354:
                        template = (DataTemplate)iconsResources["Hyper"];
                        break;
                    case 12356:
                        template = (DataTemplate)iconsResources["HyperLabel"];
                        break;
                    case 12357:
                         // 12357 selects "UnrecognizedCommand", a key distinct from the default's
                         // "UnKnownIcon", so that code gets its own icon rather than the fallback.
                         template = (DataTemplate)iconsResources["UnrecognizedCommand"];
                        break;
                    case 15001:
                        // 15001 is the highest code in the switch.
                        template = (DataTemplate)iconsResources["DataStore"];
                        break;
                    case 2002:
                        // Point-cloud and mesh operation codes mostly lie in 2002 to 2032. Their
                        // file import and export variants take codes from the 10051 to 10060
                        // range.
                        template = (DataTemplate)iconsResources["PointCloudOper"];
                        break;
                    case 2004:
                        template = (DataTemplate)iconsResources["PointCloudMesh"];
                        break;
                    case 10057:
                        template = (DataTemplate)iconsResources["PointCloudOperFileImportXYZ"];
                        break;
                    case 10058:
                        template = (DataTemplate)iconsResources["PointCloudOperFileImportPSL"];
                        break;
                    case 10059:
                        template = (DataTemplate)iconsResources["PointCloudOperFileImportSTL"];
                        break;
                    case 10060:
                        template = (DataTemplate)iconsResources["PointCloudOperFileImportNSD"];
                        break;

                    case 10051:
                        // Exports 10051 to 10053 are point-cloud keys and 10054 to 10056 are mesh
                        // keys, while 10057 to 10060, listed above, are point-cloud imports.
                        template = (DataTemplate)iconsResources["PointCloudOperFileExportIGES"];
                        break;
                    case 10052:
                        template = (DataTemplate)iconsResources["PointCloudOperFileExportXYZ"];
                        break;
                    case 10053:
                        template = (DataTemplate)iconsResources["PointCloudOperFileExportPSL"];
                        break;
                    case 2012:
                        template = (DataTemplate)iconsResources["PointCloudOperClean"];
                        break;
                    case 2013:
                        template = (DataTemplate)iconsResources["PointCloudOperEmpty"];
                        break;
                    case 2014:
                        template = (DataTemplate)iconsResources["PointCloudOperReset"];
                        break;
                    case 2015:
                        template = (DataTemplate)iconsResources["PointCloudOperPurge"];
                        break;
                    case 2016:
                        template = (DataTemplate)iconsResources["PointCloudOperBoolean"];
                        break;
                    case 2017:
                        template = (DataTemplate)iconsResources["PointCloudOperFilter"];
                        break;
                    case 2018:
                        template = (DataTemplate)iconsResources["PointCloudOperSelection"];
                        break;
                    case 2019:
                        template = (DataTemplate)iconsResources["PointCloudOperColorMapFace"];
                        break;
                    case 2020:
                        template = (DataTemplate)iconsResources["PointCloudOperColorMapPoint"];
                        break;
                    case 2021:
                        template = (DataTemplate)iconsResources["PointCloudOperCrossSection"];
                        break;
                    case 2022:
                        template = (DataTemplate)iconsResources["MeshOperFileImport"];
                        break;
                    case 10054:
                        template = (DataTemplate)iconsResources["MeshOperFileExportSTLAscii"];
                        break;
                    case 10055:
                        template = (DataTemplate)iconsResources["MeshOperFileExportSTLBinary"];
                        break;
                    case 10056:
                        template = (DataTemplate)iconsResources["MeshOperFileExportIGES"];
                        break;
                    case 2024:
                        template = (DataTemplate)iconsResources["MeshOperColorMap"];
                        break;
                    case 2025:
                        template = (DataTemplate)iconsResources["MeshOperEmpty"];
                        break;
                    case 2026:
                        template = (DataTemplate)iconsResources["MeshOperCrossSection"];
                        break;
                    case 2027:
                        // 2027 selects "Section2DRadius", a different key from the
                        // "Radius2DDimInfo" used by 186.
                        template = (DataTemplate)iconsResources["Section2DRadius"];
                        break;
                    case 2028:
                        template = (DataTemplate)iconsResources["MeshThicknessColorMap"];
                        break;
                    case 2029:
                        template = (DataTemplate)iconsResources["PointCloudOperThicknessColorMap"];
                        break;
                    case 2030:
                        template = (DataTemplate)iconsResources["LaserScanningProfile"];
                        break;
                    case 2031:
                        template = (DataTemplate)iconsResources["MeshOperSelection"];
                        break;
                    case 2032:
                        template = (DataTemplate)iconsResources["MeshOperReset"];
                        break;
                    //office
                    case 725:
                        // Office-related codes 725, 750 and 780 each have a key of their own. The
                        // nearby 751 and 752 are handled in other groups.
                        template = (DataTemplate)iconsResources["OleContainer"];
                        break;
                    case 750:
                        template = (DataTemplate)iconsResources["PrintFormFeed"];
                        break;
                    case 780:
                        template = (DataTemplate)iconsResources["QDASChart"];
                        break;
                    //rotab
                    case 900:
                        // Rotary-table codes are 900, 901 and 903, with 10061 and 10062 listed
                        // between them.
                        template = (DataTemplate)iconsResources["IgnoreRotab"];
                        break;
                    case 901:
                        template = (DataTemplate)iconsResources["CalibrateRotab"];
                        break;
                    case 10061:
                        template = (DataTemplate)iconsResources["FastProbeModeOn"];
                        break;
                    case 10062:
                        template = (DataTemplate)iconsResources["FastProbeModeOff"];
                        break;
                    case 903:
                        template = (DataTemplate)iconsResources["TSQualifyRotab"];
                        break;

                    //nc
                    case 351:
                        // NC codes run from 351 through 363 without gaps, each with its own key.
                        template = (DataTemplate)iconsResources["NCCommand"];
                        break;
                    case 352:
                        template = (DataTemplate)iconsResources["NCCalibrate"];
                        break;
                    case 353:
                        template = (DataTemplate)iconsResources["NCSetQualSphereInfo"];
                        break;
                    case 354:
                        template = (DataTemplate)iconsResources["NCCalibrationPositions"];
                        break;
                    case 355:
                        template = (DataTemplate)iconsResources["NCFilter"];
                        break;
                    case 356:
                        template = (DataTemplate)iconsResources["NCViewRegion"];
                        break;
                    case 357:
                        template = (DataTemplate)iconsResources["NCCGFinder"];
                        break;
                    case 358:
                        template = (DataTemplate)iconsResources["NCLaserSetting"];
                        break;
                    case 359:
                        template = (DataTemplate)iconsResources["NCGetFeature"];
                        break;
                    case 360:
                        template = (DataTemplate)iconsResources["NCManualCalibrationHit"];
                        break;
                    case 361:
                        template = (DataTemplate)iconsResources["NCScan"];
                        break;
                    case 362:
                        template = (DataTemplate)iconsResources["NCManualCalibrationFlatTarget"];
                        break;
                    case 363:
                        template = (DataTemplate)iconsResources["NCManualAutomaticCalibrationParams"];
                        break;

                    //cnc
                    case 800:
                        // CNC codes from 800 to 808 are matched one by one. 805 is listed before
                        // 804, which does not change the result.
                        template = (DataTemplate)iconsResources["CNCUpdateWorkOffset"];
                        break;
                    case 801:
                        template = (DataTemplate)iconsResources["CNCUseWorkOffset"];
                        break;
                    case 803:
                        template = (DataTemplate)iconsResources["CNCSetProtection"];
                        break;
                    case 805:
                        template = (DataTemplate)iconsResources["CNCWriteVariable"];
                        break;
                    case 804:
                        template = (DataTemplate)iconsResources["CNCUpdateToolOffset"];
                        break;
                    case 806:
                        template = (DataTemplate)iconsResources["CNCReadVariable"];
                        break;
                    case 807:
                        template = (DataTemplate)iconsResources["CNCPassThru"];
                        break;
                    case 808:
                        template = (DataTemplate)iconsResources["CNCSelectTable"];
                        break;
                    case 169:
                        // 169 is the last explicit case. An int reaches the default only after
                        // matching none of the cases above.
                        template = (DataTemplate)iconsResources["EndProgram"];
                        break;
                    default:
                        // Fallback for any int with no case, such as 3 or 999. The entry under
                        // "UnKnownIcon" is shared with the non-int branch, so the same icon
                        // appears whether the code is unknown or the value has the wrong type.
                        template = (DataTemplate)iconsResources["UnKnownIcon"];
                        break;
                }
            }
            else
            {
                // Reached for null and every value that is not a boxed int. No conversion, such as
                // parsing a string, is attempted first.
                template = (DataTemplate)iconsResources["UnKnownIcon"];
            }
            // Returned as object, without further processing, exactly as the dictionary lookup and
            // cast produced it.
            return template;
        }

        /// <summary>
        /// Converting from target back to source is not supported, so bindings using this converter
        /// must not push values back. A TwoWay or OneWayToSource binding would call this method
        /// when the target changes and get the exception.
        /// </summary>
        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotImplementedException();
        }
    }
}
