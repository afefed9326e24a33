/*
 * Lists a fixed set of library names, keeping their mixed casing. ToString gives back exactly
 * these spellings; for example, axila stays lowercase.
 */
namespace EnvironmentConfigurator.Models
{
    public enum DllFileNameEnum
    {
        /// <summary>
        /// Values are numbered from 0 in declaration order, so inserting a member shifts the number
        /// of every later member.
        /// </summary>
        FDC,
        Leitz,
        IPlusPlus,
        axila,
        Backtalk,
        sharpe,
        dea,
        ELM,
        GOM,
        johansson,
        lkdriver,
        lkrs232,
        ManualCMM,
        Bright,
        mitutoyo,
        Manmiti,
        mora,
        Manmora,
        NCFanuc,
        NCSiemens,
        sheffield,
        TECH80,
        wenzel,
        cmmos,
        zeiss,
        Mzeiss,
        Reflex,
        Numerex,
        omnniman,
        Simulate,
        HSI_VisionBox,
        HSI_SLC,
        HSI_CMM,
        HSI_Metronics,
        HSI_Mycrona,
        HSI_MSS,
        RomerRDS,
        romer,
        AlrinorLMF,
        Alrinor,
        AlrinorTPS,
        AICON_Receiver64,
        MoveInspect,
        faro
    }
}
