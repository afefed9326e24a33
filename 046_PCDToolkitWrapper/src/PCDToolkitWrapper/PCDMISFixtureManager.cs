/*
 * Supplies fixture data for a measurement routine held as an unmanaged pointer. Initialize ignores
 * all of its arguments. Each read of CurrentFixtureData returns a newly constructed
 * PCDMISFixtureData.
 */
using Garrolor.PCDMIS;

using CytaVik.Toolkit.Fixturing;
using CytaVik.Toolkit.PartProgram;

namespace PCDToolkitWrapper
{
    class PCDMISFixtureManager : BaseFixtureManager
    {
        unsafe IMeasurementRoutine* m_pPartProgram;

        //---------------------------------------------------------------------

        public unsafe PCDMISFixtureManager(IMeasurementRoutine* partProgram)
        {
            // The pointer is stored as given, and no null check is made.
            m_pPartProgram = partProgram;
        }

        //---------------------------------------------------------------------

        public override void Initialize(string path, string languageculture, IPartProgramManager partProgramManager)
        {
        }

        //---------------------------------------------------------------------

        public override IFixtureData CurrentFixtureData
        {
            get 
            { 
                // A new object is built on every read, so two reads never return the same
                // instance. The returned type implements IDisposable.
                IFixtureData fixtureData = new PCDMISFixtureData();

                return fixtureData;
            }
        }
    }
}
