/*
 * Checks the roughness evaluations on synthetic profiles whose expected ISO values follow from
 * their shape: a tilted sine, a triangle wave with uniform heights, and a flat line with a
 * scratch. Every test builds its parameters through Settings and samples through Profile with the
 * same Dx, so changing either shifts every expected value below. The settings-store test points
 * the store at a new temporary folder through an environment variable, then clears the variable
 * and deletes the folder in finally.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using RoughnessClassLibrary;
using RoughnessClassLibrary.Evaluation;
using Xunit;

namespace RoughnessClassLibrary.Tests
{
    /// <summary>
    /// The evaluations on synthetic profiles (heights in micrometres, spacing and lengths in millimetres) whose
    /// ISO 4287 / ISO 13565 values are known in closed form.
    /// </summary>
    public class EvaluationTests
    {
        /// <summary>
        /// Sample spacing in millimetres (1 um). Profile multiplies the index by it and Settings
        /// passes it as the point distance, so the two always agree.
        /// </summary>
        const double Dx = 0.001;

        // lambdaC 0.8, five sections, pre-travel 0.4: 4400 points are needed; 5200 leave room for the end effect.
        static RoughnessParameters Settings(bool robust = false) =>
            new RoughnessParameters(Dx, 0, 0.8, 0, robust, robust, false, 5, 0.4, false);

        /// <summary>
        /// Evaluates z at x = i * Dx for i from 0 to count - 1. With the default 5200 points, x
        /// runs from 0 to 5.199 mm.
        /// </summary>
        static List<double> Profile(Func<double, double> z, int count = 5200) =>
            Enumerable.Range(0, count).Select(i => z(i * Dx)).ToList();

        // Amplitude 2 um, wavelength 0.1 mm, on a tilted line that the form removal takes away.
        static double Sine(double x) => 2 * Math.Sin(2 * Math.PI * x / 0.1) + 5 * x;

        // Symmetric triangle wave of amplitude 1 um: its heights are uniform, so its material-ratio curve is a line.
        static double Triangle(double x)
        {
            // Fractional position within one 0.1 mm period, in [0, 1). For example, x = 0.125
            // gives t = 0.25.
            double t = x / 0.1 - Math.Floor(x / 0.1);
            // Rises from -1 at t = 0 to +1 at t = 0.5, then falls back toward -1. At t = 0.25 the
            // height is 0.
            return t < 0.5 ? -1 + 4 * t : 3 - 4 * t;
        }

        [Fact]
        public void RProfileOfASineGivesItsIso4287Values()
        {
            var r = Iso4287RoughnessEvaluation.EvaluateRProfile(Settings(), Profile(Sine)).iso4287Result;

            // Five sampling lengths, matching the section count passed in Settings.
            Assert.Equal(5, r.nle);
            // For a sine of amplitude A, Ra = 2A / pi. With A = 2 that is about 1.273 um.
            Assert.Equal(2 * 2 / Math.PI, r.xa, 2);
            // For a sine, Rq = A / sqrt 2, about 1.414 um here.
            Assert.Equal(2 / Math.Sqrt(2), r.xq, 2);
            // Rp is the amplitude (2) and Rz is peak to valley (2A = 4).
            Assert.Equal(2, r.xp, 1);
            Assert.Equal(4, r.xz, 1);
            Assert.Equal(0, r.xsk, 1);
            // A sine is symmetric, so its skewness is 0; its kurtosis is 1.5.
            Assert.Equal(1.5, r.xku, 1);
            // Mean spacing of profile elements equals the 0.1 mm wavelength.
            Assert.Equal(0.1, r.xsm, 3);
            Assert.Equal(4, r.xc, 1);
            // RDq = 2 pi A / lambda / sqrt 2 (um over mm made dimensionless); 2 pi Rq / RDq is lambda again.
            Assert.Equal(2 * Math.PI * 2 / 100 / Math.Sqrt(2), r.xdq, 3);
            Assert.Equal(0.1, r.xlq_nstd, 3);
            // Rpc counts peaks per centimetre: 10 mm / 0.1 mm gives 100.
            Assert.Equal(100, r.xpc, 0);
        }

        [Fact]
        public void RAndWProfilesAddUpToThePrimaryProfile()
        {
            // A 0.1 mm sine plus a 2.5 mm wave of amplitude 3 um. The 0.8 mm cut-off should put
            // the first in R and the second in W.
            var raw = Profile(x => Sine(x) + 3 * Math.Sin(2 * Math.PI * x / 2.5));
            var p = Iso4287RoughnessEvaluation.EvaluatePProfile(Settings(), raw).profile;
            var r = Iso4287RoughnessEvaluation.EvaluateRProfile(Settings(), raw).profile;
            var w = Iso4287RoughnessEvaluation.EvaluateWProfile(Settings(), raw).profile;

            Assert.Equal(raw.Count, p.Count);
            // Checks p = r + w at every index to nine decimals, so R is exactly P minus the mean
            // line W.
            for (int i = 0; i < raw.Count; i++)
                Assert.Equal(p[i], r[i] + w[i], 9);
            // The long wave is in W, the short one in R.
            Assert.True(w.Skip(400).Take(4000).Max() > 2.5);
            // Skip(400).Take(4000) looks only at x from 0.4 to 4.4 mm, inside the pre-travel
            // margin. R holds just the 2 um sine, so its maximum stays under 2.3.
            Assert.True(r.Skip(400).Take(4000).Max() < 2.3);
        }

        [Fact]
        public void TooShortAProfileOrNoSpacingGivesAnEmptyResult()
        {
            // 4000 points span 4 mm, less than the 4400 points the settings need. Both evaluations
            // therefore return null.
            Assert.Null(Iso4287RoughnessEvaluation.EvaluateRProfile(Settings(), Profile(Sine, 4000)).iso4287Result);
            Assert.Null(Iso13565.EvaluateRProfile(Settings(), Profile(Sine, 4000)).roughnessProfile);
            var noSpacing = Settings();
            // Zero spacing alone makes the P-profile null, even with 5200 points.
            noSpacing.pointDistance = 0;
            Assert.Null(Iso4287RoughnessEvaluation.EvaluatePProfile(noSpacing, Profile(Sine)).profile);
        }

        [Fact]
        public void RobustFilterKeepsTheMeanLineOffADeepScratch()
        {
            // A 20 um deep, 0.01 mm wide scratch in a flat profile.
            Func<double, double> scratched = x => Math.Abs(x - 2.4) < 0.005 ? -20 : 0;
            // The same scratched profile goes through Settings(false) and Settings(true), which
            // switch the robust options on.
            var linear = Iso4287RoughnessEvaluation.EvaluateWProfile(Settings(), Profile(scratched)).profile;
            var robust = Iso4287RoughnessEvaluation.EvaluateWProfile(Settings(true), Profile(scratched)).profile;

            // Under the scratch, the linear mean line is pulled more than 0.3 um down, while the
            // robust one stays within 0.1 um of zero.
            Assert.True(linear.Min() < -0.3);
            Assert.True(robust.Min() > -0.1);
        }

        [Fact]
        public void MaterialRatiosOfAUniformProfile()
        {
            var r = Iso4287RoughnessEvaluation.EvaluateRProfile(Settings(), Profile(Triangle)).iso4287Result;
            // n, the material curve and its intersection list are passed together to each
            // material-ratio helper below.
            int n = r.material.Count;

            // Heights run linearly from +1 (0 %) to -1 (100 %).
            Assert.Equal(1.2, Iso4287RoughnessEvaluation.EvaluateXDC(20, 80, n, r.material, r.intersection), 2);
            // The height at 20 % is 0.6. Going 0.5 lower, to 0.1, gives a ratio of (1 - 0.1) / 2 =
            // 45 %.
            Assert.Equal(45, Iso4287RoughnessEvaluation.EvaluateXMR(0.5, 20, n, r.material, r.intersection), 0);
            // 0.5 um into the 2 um height range covers 25 % of the linear curve.
            Assert.Equal(25, Iso4287RoughnessEvaluation.EvaluateMRAt(0.5, n, r.material, r.intersection), 0);
            // The inverse of the line above: 25 % maps back to 0.5.
            Assert.Equal(0.5, Iso4287RoughnessEvaluation.EvaluateCuttingDepthFor(25, n, r.material, r.intersection), 1);
        }

        [Fact]
        public void RkOfAUniformProfileIsItsWholeHeight()
        {
            // Uniform heights make the whole material curve straight, so the core spans it all: Rk
            // is 2 with no peak or valley part.
            var result = Iso13565.EvaluateRProfile(Settings(), Profile(Triangle));
            var rk = result.iso13565Result;

            Assert.Equal(2, rk.rk, 1);
            Assert.Equal(0, rk.rpk, 1);
            Assert.Equal(0, rk.rvk, 1);
            // mr1 and mr2 sit near 0 % and 100 % because the core covers the whole curve.
            Assert.True(rk.mr1 < 2 && rk.mr2 > 98);
            // The roughness and waviness profiles come back with equal lengths.
            Assert.Equal(result.roughnessProfile.Count, result.wavinessProfile.Count);
        }

        [Fact]
        public void RkSeparatesPeaksAndValleysFromTheCore()
        {
            // A triangle core with a 4 um high peak every 0.5 mm and a 6 um deep valley between.
            Func<double, double> z = x =>
            {
                // t is the position within a 0.5 mm period. The spikes are at t within 0.01 of
                // 0.25 and 0.75, so each is 0.01 mm (about 10 points) wide.
                double t = x / 0.5 - Math.Floor(x / 0.5);
                return Triangle(x) + (Math.Abs(t - 0.25) < 0.01 ? 4 : 0) - (Math.Abs(t - 0.75) < 0.01 ? 6 : 0);
            };
            var rk = Iso13565.EvaluateRProfile(Settings(), Profile(z)).iso13565Result;

            Assert.Equal(2, rk.rk, 0);
            // Both the reduced peak height and the reduced valley depth exceed 1 um.
            Assert.True(rk.rpk > 1 && rk.rvk > 1);
            // The peak and valley parts beyond the core reach past 2 um and 3 um.
            Assert.True(rk.rpkx > 2 && rk.rvkx > 3);
            // Each spike covers about 10 of 500 points (2 %), so mr1 stays under 10 % and mr2
            // above 90 %.
            Assert.True(rk.mr1 > 0 && rk.mr1 < 10 && rk.mr2 > 90);
        }

        [Fact]
        public void FormRemovalTakesAwayThePolynomial()
        {
            // A parabola plus a unit sine of 0.1 mm wavelength, 2000 points over 2 mm (twenty
            // whole waves).
            var raw = Profile(x => 3 + 2 * x - 0.5 * x * x + Math.Sin(2 * Math.PI * x / 0.1), 2000);
            // A degree-2 fit removes the parabola and leaves the sine within 0.05.
            var rest = EvaluationUtilities.removePolynomialFormFromEquispacedData(raw, Dx, 2);

            for (int i = 0; i < rest.Count; i++)
                Assert.Equal(Math.Sin(2 * Math.PI * i * Dx / 0.1), rest[i], 0.05);
        }

        [Fact]
        public void FormRemovalKeepsEveryPointOfTheProfile()
        {
            // 2002 points at 1 um: 0.001 * 2001 / 0.001 falls just below 2001.
            var raw = Profile(x => 3 + 2 * x + Math.Sin(2 * Math.PI * x / 0.1), 2002);
            // A degree-1 fit on 2002 points, where the computed length falls just short of a whole
            // count.
            var rest = EvaluationUtilities.removePolynomialFormFromEquispacedData(raw, Dx, 1);

            Assert.Equal(raw.Count, rest.Count);
            // The last point, index 2001, is kept and still holds its sine value.
            Assert.Equal(Math.Sin(2 * Math.PI * 2001 * Dx / 0.1), rest[2001], 0.05);
        }

        [Fact]
        public void SettingsAreRegisteredOnceAndRead()
        {
            // A new folder for each run, so no settings from earlier runs are read.
            var folder = Path.Combine(Path.GetTempPath(), "roughness-settings-" + Guid.NewGuid());
            // Points the settings store at that folder for the duration of the test.
            Environment.SetEnvironmentVariable("PCDMIS_SETTINGS_DIR", folder);
            try
            {
                RoughnessRegistryService.CreateUserSetting("Roughness", "ConeSmallDiameterInMM", "b5500f30", 2.5);
                // The second create for the same name should keep the first value, 2.5, as the
                // assertion below expects.
                RoughnessRegistryService.CreateUserSetting("Roughness", "ConeSmallDiameterInMM", "b5500f30", 9.0);
                RoughnessRegistryService.CreateUserSetting("Roughness", "MoveInFromSmallHoleCenter", "b5500f30", true);

                Assert.Equal(2.5, RoughnessRegistryService.GetUserSetting("Roughness", "ConeSmallDiameterInMM", 1.0));
                Assert.True(RoughnessRegistryService.GetUserSetting("Roughness", "MoveInFromSmallHoleCenter", false));
                // A name never created returns the default passed in.
                Assert.Equal(7.0, RoughnessRegistryService.GetUserSetting("Roughness", "Missing", 7.0));
            }
            finally
            {
                // Done in finally so the variable and folder are gone even when an assertion
                // fails.
                Environment.SetEnvironmentVariable("PCDMIS_SETTINGS_DIR", null);
                if (Directory.Exists(folder)) Directory.Delete(folder, true);
            }
        }
    }
}
