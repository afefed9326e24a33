/*
 * Builds and searches the catalogue of controller records, where each record ties a display name
 * to one machine type id and to a list of driver-library ids. createPresetEnvControllers makes the
 * default catalogue from machine-type and library collections that already exist, copying their
 * ids into each record, so the records only refer to ids held by those exact instances. The three
 * lookups translate between a display name, a record id and the full record. Each one scans the
 * shared Controllers list from the front and returns the first hit. None of them looks at the
 * machine type, so a name listed under two machine types resolves to whichever record comes first.
 */
using System;
using System.Collections.Generic;

namespace EnvironmentConfigurator.Models
{
    /// <summary>
    /// Holds the catalogue as one mutable list. The lookups read it directly each time, so an edit
    /// made through the public setter or through the list itself is seen by the next lookup.
    /// </summary>
    public class EnvControllers
    {
        /// <summary>
        /// Replacing this list swaps the whole catalogue. Record ids need to be distinct, because
        /// getControllerFromGuid and getControllerNameFromId stop at the first record whose id
        /// matches and never see any later one.
        /// </summary>
        public List<EnvController> Controllers { get; set; }

        /// <summary>
        /// Starts with an empty list rather than null, so Find can run on a freshly made instance
        /// instead of failing on a missing list.
        /// </summary>
        public EnvControllers()
        {
            Controllers = new List<EnvController>();
        }

        /// <summary>
        /// Returns a new catalogue of 47 records: 30 for the tactile type, 7 for tactile-vision and
        /// 10 for portable, with 2, 6 and 5 of them flagged IsGarrolorCore. Each record's library
        /// id list holds one id, except the first six tactile-vision records, which list two. Most
        /// tactile names are the enum member's text from ToString; for example,
        /// DllFileNameEnum.Backtalk yields "Backtalk". Renaming such an enum member therefore
        /// renames the controller and changes the text that name lookups must match.
        /// </summary>
        public static EnvControllers createPresetEnvControllers(EnvMachineTypes machineTypes, EnvDllNames dllNames)
        {
            // Each machine type is looked up once and reused for every record of that type. The
            // initialisers below read .id on each result, so all three machine types, and every
            // library enum used below, must be present in the passed collections. A null result
            // from any of these lookups would throw a NullReferenceException while the list is
            // being built, and no partial catalogue is returned.
            EnvMachineType tactileMachine = machineTypes.getMachineType(MachineTypeEnum.Tactile);
            // Tactile-vision records mostly list two library ids, a base controller library first
            // and an HSI library second. queryDllGuids copies them in that same order.
            EnvMachineType tacvisionMachine = machineTypes.getMachineType(MachineTypeEnum.TactileVision);
            // The only preset records that leave IsGarrolorCore unset are three portable ones: the
            // two Romer arms and the AT40x tracker. All three are therefore left out of core-only
            // listings.
            EnvMachineType portableMachine = machineTypes.getMachineType(MachineTypeEnum.Portable);

            // List order is the order callers see when they list controllers for a machine type.
            // Several entries share one driver library, such as the three AlrinorLMF trackers, so a
            // library id does not identify a single controller.
            EnvControllers res = new EnvControllers
            {               
                Controllers = new List<EnvController>()
                {
                    new EnvController
                    {
                        // Guid.NewGuid gives a fresh random id on every call, written by ToString
                        // in the 36-character hyphenated form. Each run of this method therefore
                        // produces a completely different set of controller ids. Anything that
                        // stores a controller id must take it from the same saved catalogue, not
                        // from a second call to this method.
                        id = Guid.NewGuid().ToString(),
                        MachineTypeGuid = tactileMachine.id,
                        DllNameGuids = new List<string>{ dllNames.getDllName(DllFileNameEnum.FDC).id },
                        ControllerName = "FDC",
                        IsGarrolorCore = true
                    },

                    new EnvController
                    {
                       id = Guid.NewGuid().ToString(),
                       MachineTypeGuid = tactileMachine.id,
                       DllNameGuids = new List<string>{ dllNames.getDllName(DllFileNameEnum.Leitz).id },
                       ControllerName = "Leitz / Common Controller",
                       IsGarrolorCore = true
                    },

                    new EnvController
                    {
                        id = Guid.NewGuid().ToString(),
                        MachineTypeGuid = tactileMachine.id,
                        DllNameGuids = new List<string>{ dllNames.getDllName(DllFileNameEnum.IPlusPlus).id },
                        ControllerName = "I++",
                        IsGarrolorCore = false
                    },

                    new EnvController
                    {
                       id = Guid.NewGuid().ToString(),
                       MachineTypeGuid = tactileMachine.id,
                       DllNameGuids = new List<string>{ dllNames.getDllName(DllFileNameEnum.axila).id },
                       ControllerName = DllFileNameEnum.axila.ToString(),
                       IsGarrolorCore = false
                    },

                    new EnvController
                    {
                       id = Guid.NewGuid().ToString(),
                       MachineTypeGuid = tactileMachine.id,
                       DllNameGuids = new List<string>{ dllNames.getDllName(DllFileNameEnum.Backtalk).id },
                       ControllerName = DllFileNameEnum.Backtalk.ToString(),
                       IsGarrolorCore = false
                    },

                    new EnvController
                    {
                       id = Guid.NewGuid().ToString(),
                       MachineTypeGuid = tactileMachine.id,
                       DllNameGuids = new List<string>{ dllNames.getDllName(DllFileNameEnum.sharpe).id },
                       ControllerName = DllFileNameEnum.sharpe.ToString(),
                       IsGarrolorCore = false
                    },

                    new EnvController
                    {
                       id = Guid.NewGuid().ToString(),
                       MachineTypeGuid = tactileMachine.id,
                       DllNameGuids = new List<string>{ dllNames.getDllName(DllFileNameEnum.dea).id },
                       ControllerName = DllFileNameEnum.dea.ToString(),
                       IsGarrolorCore = false
                    },

                    new EnvController
                    {
                       id = Guid.NewGuid().ToString(),
                       MachineTypeGuid = tactileMachine.id,
                       DllNameGuids = new List<string>{ dllNames.getDllName(DllFileNameEnum.ELM).id },
                       ControllerName = DllFileNameEnum.ELM.ToString(),
                       IsGarrolorCore = false
                    },

                    new EnvController
                    {
                       id = Guid.NewGuid().ToString(),
                       MachineTypeGuid = tactileMachine.id,
                       DllNameGuids = new List<string>{ dllNames.getDllName(DllFileNameEnum.GOM).id },
                       ControllerName = DllFileNameEnum.GOM.ToString(),
                       IsGarrolorCore = false
                    },

                    new EnvController
                    {
                       id = Guid.NewGuid().ToString(),
                       MachineTypeGuid = tactileMachine.id,
                       DllNameGuids = new List<string>{ dllNames.getDllName(DllFileNameEnum.johansson).id },
                       ControllerName = DllFileNameEnum.johansson.ToString(),
                       IsGarrolorCore = false
                    },

                    new EnvController
                    {
                       id = Guid.NewGuid().ToString(),
                       MachineTypeGuid = tactileMachine.id,
                       DllNameGuids = new List<string>{ dllNames.getDllName(DllFileNameEnum.lkdriver).id },
                       ControllerName = DllFileNameEnum.lkdriver.ToString(),
                       IsGarrolorCore = false
                    },

                    new EnvController
                    {
                       id = Guid.NewGuid().ToString(),
                       MachineTypeGuid = tactileMachine.id,
                       DllNameGuids = new List<string>{ dllNames.getDllName(DllFileNameEnum.lkrs232).id },
                       ControllerName = DllFileNameEnum.lkrs232.ToString(),
                       IsGarrolorCore = false
                    },

                    new EnvController
                    {
                       id = Guid.NewGuid().ToString(),
                       MachineTypeGuid = tactileMachine.id,
                       DllNameGuids = new List<string>{ dllNames.getDllName(DllFileNameEnum.ManualCMM).id },
                       ControllerName = DllFileNameEnum.ManualCMM.ToString(),
                       IsGarrolorCore = false
                    },

                    new EnvController
                    {
                       id = Guid.NewGuid().ToString(),
                       MachineTypeGuid = tactileMachine.id,
                       DllNameGuids = new List<string>{ dllNames.getDllName(DllFileNameEnum.Bright).id },
                       ControllerName = DllFileNameEnum.Bright.ToString(),
                       IsGarrolorCore = false
                    },

                    new EnvController
                    {
                       id = Guid.NewGuid().ToString(),
                       MachineTypeGuid = tactileMachine.id,
                       DllNameGuids = new List<string>{ dllNames.getDllName(DllFileNameEnum.mitutoyo).id },
                       ControllerName = DllFileNameEnum.mitutoyo.ToString(),
                       IsGarrolorCore = false
                    },

                    new EnvController
                    {
                       id = Guid.NewGuid().ToString(),
                       MachineTypeGuid = tactileMachine.id,
                       DllNameGuids = new List<string>{ dllNames.getDllName(DllFileNameEnum.Manmiti).id },
                       ControllerName = DllFileNameEnum.Manmiti.ToString(),
                       IsGarrolorCore = false
                    },

                    new EnvController
                    {
                       id = Guid.NewGuid().ToString(),
                       MachineTypeGuid = tactileMachine.id,
                       DllNameGuids = new List<string>{ dllNames.getDllName(DllFileNameEnum.mora).id },
                       ControllerName = DllFileNameEnum.mora.ToString(),
                       IsGarrolorCore = false
                    },

                    new EnvController
                    {
                       id = Guid.NewGuid().ToString(),
                       MachineTypeGuid = tactileMachine.id,
                       DllNameGuids = new List<string>{ dllNames.getDllName(DllFileNameEnum.Manmora).id },
                       ControllerName = DllFileNameEnum.Manmora.ToString(),
                       IsGarrolorCore = false
                    },

                    new EnvController
                    {
                       id = Guid.NewGuid().ToString(),
                       MachineTypeGuid = tactileMachine.id,
                       DllNameGuids = new List<string>{ dllNames.getDllName(DllFileNameEnum.NCFanuc).id },
                       ControllerName = DllFileNameEnum.NCFanuc.ToString(),
                       IsGarrolorCore = false
                    },

                    new EnvController
                    {
                       id = Guid.NewGuid().ToString(),
                       MachineTypeGuid = tactileMachine.id,
                       DllNameGuids = new List<string>{ dllNames.getDllName(DllFileNameEnum.NCSiemens).id },
                       ControllerName = DllFileNameEnum.NCSiemens.ToString(),
                       IsGarrolorCore = false
                    },

                    new EnvController
                    {
                       id = Guid.NewGuid().ToString(),
                       MachineTypeGuid = tactileMachine.id,
                       DllNameGuids = new List<string>{ dllNames.getDllName(DllFileNameEnum.sheffield).id },
                       ControllerName = DllFileNameEnum.sheffield.ToString(),
                       IsGarrolorCore = false
                    },

                    new EnvController
                    {
                       id = Guid.NewGuid().ToString(),
                       MachineTypeGuid = tactileMachine.id,
                       DllNameGuids = new List<string>{ dllNames.getDllName(DllFileNameEnum.TECH80).id },
                       ControllerName = DllFileNameEnum.TECH80.ToString(),
                       IsGarrolorCore = false
                    },

                    new EnvController
                    {
                       id = Guid.NewGuid().ToString(),
                       MachineTypeGuid = tactileMachine.id,
                       DllNameGuids = new List<string>{ dllNames.getDllName(DllFileNameEnum.wenzel).id },
                       ControllerName = DllFileNameEnum.wenzel.ToString(),
                       IsGarrolorCore = false
                    },

                    new EnvController
                    {
                       id = Guid.NewGuid().ToString(),
                       MachineTypeGuid = tactileMachine.id,
                       DllNameGuids = new List<string>{ dllNames.getDllName(DllFileNameEnum.cmmos).id },
                       ControllerName = DllFileNameEnum.cmmos.ToString(),
                       IsGarrolorCore = false
                    },

                    new EnvController
                    {
                       id = Guid.NewGuid().ToString(),
                       MachineTypeGuid = tactileMachine.id,
                       DllNameGuids = new List<string>{ dllNames.getDllName(DllFileNameEnum.zeiss).id },
                       ControllerName = DllFileNameEnum.zeiss.ToString(),
                       IsGarrolorCore = false
                    },

                    new EnvController
                    {
                       id = Guid.NewGuid().ToString(),
                       MachineTypeGuid = tactileMachine.id,
                       DllNameGuids = new List<string>{ dllNames.getDllName(DllFileNameEnum.Mzeiss).id },
                       ControllerName = DllFileNameEnum.Mzeiss.ToString(),
                       IsGarrolorCore = false
                    },

                    new EnvController
                    {
                       id = Guid.NewGuid().ToString(),
                       MachineTypeGuid = tactileMachine.id,
                       DllNameGuids = new List<string>{ dllNames.getDllName(DllFileNameEnum.Reflex).id },
                       ControllerName = DllFileNameEnum.Reflex.ToString(),
                       IsGarrolorCore = false
                    },

                    new EnvController
                    {
                       id = Guid.NewGuid().ToString(),
                       MachineTypeGuid = tactileMachine.id,
                       DllNameGuids = new List<string>{ dllNames.getDllName(DllFileNameEnum.Numerex).id },
                       ControllerName = DllFileNameEnum.Numerex.ToString(),
                       IsGarrolorCore = false
                    },

                    new EnvController
                    {
                       id = Guid.NewGuid().ToString(),
                       MachineTypeGuid = tactileMachine.id,
                       DllNameGuids = new List<string>{ dllNames.getDllName(DllFileNameEnum.omnniman).id },
                       ControllerName = DllFileNameEnum.omnniman.ToString(),
                       IsGarrolorCore = false
                    },

                    new EnvController
                    {
                       id = Guid.NewGuid().ToString(),
                       MachineTypeGuid = tactileMachine.id,
                       DllNameGuids = new List<string>{ dllNames.getDllName(DllFileNameEnum.Simulate).id },
                       ControllerName = DllFileNameEnum.Simulate.ToString(),
                       IsGarrolorCore = false
                    },

                    new EnvController
                    {
                        id = Guid.NewGuid().ToString(),
                        MachineTypeGuid = tacvisionMachine.id,
                        DllNameGuids = new List<string>{
                                                        dllNames.getDllName(DllFileNameEnum.FDC).id,
                                                        dllNames.getDllName(DllFileNameEnum.HSI_SLC).id
                                                       },
                        ControllerName = "FDC / SLC",
                        IsGarrolorCore = true
                    },

                    new EnvController
                    {
                        id = Guid.NewGuid().ToString(),
                        MachineTypeGuid = tacvisionMachine.id,
                        DllNameGuids = new List<string>{
                                                        dllNames.getDllName(DllFileNameEnum.FDC).id,
                                                        dllNames.getDllName(DllFileNameEnum.HSI_VisionBox).id
                                                       },
                        ControllerName = "FDC / VisionBox",
                        IsGarrolorCore = true
                    },

                   new EnvController       { 
                                                id = Guid.NewGuid().ToString(),
                                                MachineTypeGuid = tacvisionMachine.id,
                                                DllNameGuids = new List<string>{
                                                                                dllNames.getDllName(DllFileNameEnum.FDC).id,
                                                                                dllNames.getDllName(DllFileNameEnum.HSI_CMM).id
                                                                               },
                                                ControllerName = "FDC / HSI CMM",
                                                IsGarrolorCore = true 
                                            },

                   new EnvController       {
                                                id = Guid.NewGuid().ToString(),
                                                MachineTypeGuid = tacvisionMachine.id,
                                                DllNameGuids = new List<string>
                                                {
                                                    dllNames.getDllName(DllFileNameEnum.Leitz).id,
                                                    dllNames.getDllName(DllFileNameEnum.HSI_CMM).id
                                                },
                                                ControllerName = "B3CLC / HSI CMM",
                                                IsGarrolorCore = true
                                            },


                    new EnvController       {
                                                id = Guid.NewGuid().ToString(),
                                                MachineTypeGuid = tacvisionMachine.id,
                                                DllNameGuids = new List<string>
                                                {
                                                    dllNames.getDllName(DllFileNameEnum.FDC).id,
                                                    dllNames.getDllName(DllFileNameEnum.HSI_Metronics).id
                                                },
                                                ControllerName = "Metronics",
                                                IsGarrolorCore = true    
                                            },

                    new EnvController       {
                                                id = Guid.NewGuid().ToString(),
                                                MachineTypeGuid = tacvisionMachine.id,
                                                DllNameGuids = new List<string>
                                                {
                                                    dllNames.getDllName(DllFileNameEnum.FDC).id,
                                                    dllNames.getDllName(DllFileNameEnum.HSI_Mycrona).id
                                                },
                                                ControllerName = "Mycrona",
                                                IsGarrolorCore = true
                                            },

                    new EnvController       {
                                                id = Guid.NewGuid().ToString(),
                                                MachineTypeGuid = tacvisionMachine.id,
                                                DllNameGuids = new List<string>
                                                {
                                                    dllNames.getDllName(DllFileNameEnum.HSI_MSS).id
                                                },
                                                ControllerName = "Multi-Sensor Simlator",
                                                IsGarrolorCore = false
                                            },

                    new EnvController       {
                                                id = Guid.NewGuid().ToString(),
                                                MachineTypeGuid = portableMachine.id,
                                                DllNameGuids = new List<string>
                                                {
                                                   dllNames.getDllName(DllFileNameEnum.RomerRDS).id
                                                },
                                                ControllerName = "RomerRDS Arm"                                              
                                            },

                   new EnvController
                    {
                            id = Guid.NewGuid().ToString(),
                            MachineTypeGuid = portableMachine.id,
                            DllNameGuids = new List<string>
                            {
                                dllNames.getDllName(DllFileNameEnum.romer).id
                            },
                            ControllerName = "Romer Arm (WinRDS)"
                    },

                    new EnvController       {
                                                id = Guid.NewGuid().ToString(),
                                                MachineTypeGuid = portableMachine.id,
                                                DllNameGuids = new List<string>
                                                {
                                                    dllNames.getDllName(DllFileNameEnum.AlrinorLMF).id
                                                },
                                                ControllerName = "AT40x Alrinor Tracker"                                              
                                            },

                    new EnvController
                                            {
                                                id = Guid.NewGuid().ToString(),
                                                MachineTypeGuid = portableMachine.id,
                                                DllNameGuids = new List<string>
                                                {
                                                    dllNames.getDllName(DllFileNameEnum.AlrinorLMF).id
                                                },
                                                ControllerName = "ATS600 AlrinorLMF Tracker",
                                                IsGarrolorCore = true
                                            },

                    new EnvController
                                            {
                                                id = Guid.NewGuid().ToString(),
                                                MachineTypeGuid = portableMachine.id,
                                                DllNameGuids = new List<string>
                                                {
                                                    dllNames.getDllName(DllFileNameEnum.AlrinorLMF).id
                                                },
                                                ControllerName = "AT9x0 AlrinorLMF Tracker",
                                                IsGarrolorCore = true
                                            },

                    new EnvController
                    {
                        id = Guid.NewGuid().ToString(),
                        MachineTypeGuid = portableMachine.id,
                        DllNameGuids = new List<string>
                        {
                            dllNames.getDllName(DllFileNameEnum.Alrinor).id
                        },
                        ControllerName = "AT901 Alrinor Tracker",
                        IsGarrolorCore = true
                    },

                    new EnvController
                                            {
                                                id = Guid.NewGuid().ToString(),
                                                MachineTypeGuid = portableMachine.id,
                                                DllNameGuids = new List<string>
                                                {
                                                    dllNames.getDllName(DllFileNameEnum.AlrinorTPS).id
                                                },
                                                ControllerName = "Alrinor TDRA6000 Total Station",
                                                IsGarrolorCore = true
                                            },

                    new EnvController
                                            {
                                                id = Guid.NewGuid().ToString(),
                                                MachineTypeGuid = portableMachine.id,
                                                DllNameGuids = new List<string>
                                                {
                                                    dllNames.getDllName(DllFileNameEnum.AICON_Receiver64).id
                                                },
                                                ControllerName = "Aicon-Offline",
                                                IsGarrolorCore = true
                                            },

                    new EnvController
                                            {
                                                id = Guid.NewGuid().ToString(),
                                                MachineTypeGuid = portableMachine.id,
                                                DllNameGuids = new List<string>
                                                {
                                                    dllNames.getDllName(DllFileNameEnum.MoveInspect).id
                                                },
                                                ControllerName = "MoveInspect",
                                                IsGarrolorCore = false
                                            },

                    new EnvController
                    {
                        id = Guid.NewGuid().ToString(),
                        MachineTypeGuid = portableMachine.id,
                        DllNameGuids = new List<string>
                        {
                            dllNames.getDllName(DllFileNameEnum.faro).id
                        },
                        ControllerName = "Faro Arm",
                        IsGarrolorCore = false
                    }
                }
            };

            // Entries that do not set IsGarrolorCore keep the bool default of false.
            return res;
        }

        /// <summary>
        /// Maps a display name to a record id, comparing without regard to case under the current
        /// culture and returning the first match in list order. There are three outcomes: null or
        /// empty input gives string.Empty, a name with no match gives null through the ?. operator,
        /// and a match gives that record's id. Example: "fdc / slc" matches "FDC / SLC" and returns
        /// its id, while "FDC/SLC" without the spaces matches nothing and returns null.
        /// </summary>
        public string getGuidFromControllerName(string name)
        {
            // This check runs before any scan, so an empty query never touches the list. Callers
            // have to treat both string.Empty and null as "not found", since each one can come
            // back.
            if(string.IsNullOrEmpty(name))
            {
                return string.Empty;
            }

            // string.Compare returns 0 only for equal strings. A record whose ControllerName is
            // null compares as less than any non-null text, so it never matches a non-empty query.
            return Controllers.Find(item => string.Compare(item.ControllerName, name, ignoreCase: true) == 0)?.id;
        }

        /// <summary>
        /// Finds a record by exact id using ordinal, case-sensitive equality, unlike the name
        /// lookup above. An id that differs only in letter case is not found. Returns null when no
        /// record matches.
        /// </summary>
        public EnvController getControllerFromGuid(string guid)
        {
            return Controllers.Find(item => guid == item.id);
        }

        public string getControllerNameFromId(string id)
        {
            // Uses the same exact id match as getControllerFromGuid but reads the result directly.
            // The id must therefore belong to a record in the list: with no match, Find returns
            // null and reading ControllerName throws a NullReferenceException.
            return Controllers.Find(item => id == item.id).ControllerName;
        }
    }
}
