/*
 * Checks the view-model rules of the thickness gage, the summary-tree module and the shopping cart
 * through their public members, reaching private state by reflection. SetField writes instance
 * fields that have no public setter, so each test can set the inputs the native layer would fill.
 * Module1 invokes static non-public methods of a type found by name in the view-model assembly.
 * The gage test calls updateControls after writing fields or editing the point list, and only then
 * reads CanAddPOI and CanCreate.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Reflection;
using PcDmisViewModels.ManagedThicknessGage;
using PcDmisViewModels.ShoppingCart;
using Xunit;

namespace PcDmisViewModels.Tests
{
    /// <summary>
    /// The rules of PcDmisViewModels that hold no WPF types: the thickness gage's create/add state and the summary
    /// tree's command and search rules (Module1), the shopping cart's not-sold-online flag. The values the host's
    /// native layer fills (the chosen features, a point's gage distance, the requester, the supported countries) are set on
    /// their fields, as the native side does.
    /// </summary>
    public class ViewModelRulesTests
    {
        /// <summary>
        /// Looks up a non-public instance field by its exact name. If the name does not match a
        /// declared field, GetField returns null and the SetValue call throws.
        /// </summary>
        private static void SetField(object target, string name, object value)
        {
            target.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic).SetValue(target, value);
        }

        /// <summary>
        /// Builds a point of interest bound to the given gage and writes its gage distance
        /// directly. The CanCreate test uses an empty distance to block creation.
        /// </summary>
        private static ManagedPointOfInterest Point(ThicknessGageViewModel gage, string gageDistance)
        {
            var point = new ManagedPointOfInterest(gage);
            SetField(point, "gageDistance", gageDistance);
            return point;
        }

        [Fact]
        public void ThicknessGageCanCreateOnlyWithAllSelectionsAndMeasuredPointsOrMaxMin()
        {
            var gage = new ThicknessGageViewModel();
            // With no features and no axis chosen, neither adding a point nor creating is allowed.
            gage.updateControls();
            Assert.False(gage.CanAddPOI);
            Assert.False(gage.CanCreate);

            // Setting the primary feature, the secondary feature and the gage axis enables adding
            // points. Creating still stays off while there are no points and ReportMaxMin is off.
            SetField(gage, "selectedPrimaryFeature", "PLN1");
            SetField(gage, "selectedSecondaryFeature", "PLN2");
            SetField(gage, "selectedGageAxis", "Z");
            gage.updateControls();
            Assert.True(gage.CanAddPOI);
            Assert.False(gage.CanCreate);

            // ReportMaxMin on its own makes creation possible, and the test reads it without
            // another updateControls call.
            gage.ReportMaxMin = true;
            Assert.True(gage.CanCreate);

            gage.PointOfInterestItems.Add(Point(gage, "2.5"));
            gage.PointOfInterestItems.Add(Point(gage, ""));
            gage.updateControls();
            // One point with an empty gage distance blocks creation even though ReportMaxMin is
            // still on.
            Assert.False(gage.CanCreate);

            // Removing that point leaves only the one measured at 2.5, and creation is allowed
            // again.
            gage.PointOfInterestItems.RemoveAt(1);
            gage.updateControls();
            Assert.True(gage.CanCreate);
        }

        /// <summary>
        /// Module1 is looked up by its bare name with no namespace. The named method must be
        /// static, non-public and return bool, or the lookup or the cast fails. The arguments are
        /// passed in positional order.
        /// </summary>
        private static bool Module1(string name, params object[] args)
        {
            Type module = typeof(ThicknessGageViewModel).Assembly.GetType("Module1");
            return (bool)module.GetMethod(name, BindingFlags.Static | BindingFlags.NonPublic).Invoke(null, args);
        }

        /// <summary>
        /// The cases bracket 200 to 214 (199 and 215 fail), and test 650 and 2110 as single
        /// accepted values and 700 as a rejected one.
        /// </summary>
        [Theory]
        [InlineData(200, true)]
        [InlineData(214, true)]
        [InlineData(650, true)]
        [InlineData(2110, true)]
        [InlineData(199, false)]
        [InlineData(215, false)]
        [InlineData(700, false)]
        public void OnlyHandledCommandTypesCountAsFeatures(int commandType, bool handled)
        {
            Assert.Equal(handled, Module1("IsHandledCommand", commandType));
        }

        [Fact]
        public void SearchTextMatchesAsRegexWithOrWithoutCase()
        {
            // The third flag turns on regular-expression matching and the fourth makes it
            // case-sensitive. So ^CIR[0-9] matches CIR1, while ^cir matches it only with the
            // fourth flag off.
            Assert.True(Module1("MatchesSearchText", "^CIR[0-9]", "CIR1", true, true, false));
            Assert.False(Module1("MatchesSearchText", "^cir", "CIR1", true, true, false));
            Assert.True(Module1("MatchesSearchText", "^cir", "CIR1", true, false, false));
            // An unclosed parenthesis is not a valid pattern, and the call returns false instead
            // of letting an exception escape the invoke.
            Assert.False(Module1("MatchesSearchText", "(", "CIR1", true, false, false));
            // With the third flag off, CIR is found as plain text inside CIR1.
            Assert.True(Module1("MatchesSearchText", "CIR", "CIR1", false, false, false));
        }

        [Fact]
        public void PlainSearchTextMatchesAsTextWithTheCaseAndWordOptions()
        {
            Assert.True(Module1("MatchesSearchText", "cir", "CIR1", false, false, false));
            // In text mode the fourth flag also makes the match case-sensitive, so cir no longer
            // matches CIR1.
            Assert.False(Module1("MatchesSearchText", "cir", "CIR1", false, true, false));
            // The fifth flag asks for a whole word. CIR inside CIR1 fails, while CIR1 after the
            // space in DIST CIR1 passes.
            Assert.False(Module1("MatchesSearchText", "CIR", "CIR1", false, false, true));
            Assert.True(Module1("MatchesSearchText", "CIR1", "DIST CIR1", false, false, true));
        }

        [Fact]
        public void PointStaysDirtyWhenAReportSwitchIsSetAgainUnchanged()
        {
            var point = new ManagedPointOfInterest(new ThicknessGageViewModel());
            point.ReportThickness = true;
            Assert.True(point.IsDirty);

            // Setting another switch and then setting ReportThickness again to its current value
            // must leave IsDirty true.
            point.ReportPrimaryDropPoint = false;
            point.ReportThickness = true;
            Assert.True(point.IsDirty);
        }

        [Fact]
        public void CartItemIsNotSoldOnlineOnlyWhenFromSimilarComponentsOrTheCountryIsNotSupported()
        {
            // An item counts as not sold online when it comes from similar components or when the
            // requester's country is not in the supported list.
            var cart = new ShoppingCartViewModel();
            var germany = new CountryOption("DE", "Germany", "emea", "de_DE", "EUR");
            SetField(cart, "requesterInfomation", new ManagedRequesterInfo { Country = germany });
            SetField(cart, "supportedCountries", new ObservableCollection<CountryOption> { germany });
            // The first item is plain and the second has FromSimilarCompoments set, so with
            // Germany supported only the second is expected to be not sold online.
            cart.CartItems = new ObservableCollection<ManagedCartItem> { new ManagedCartItem(), new ManagedCartItem { FromSimilarCompoments = true } };
            cart.updateCartItems();
            Assert.Equal(new[] { false, true }, cart.CartItems.Select(item => item.NotSoldOnLine));

            // With no supported countries every item becomes not sold online. The flags are read
            // only after another updateCartItems call.
            SetField(cart, "supportedCountries", new ObservableCollection<CountryOption>());
            cart.updateCartItems();
            Assert.Equal(new[] { true, true }, cart.CartItems.Select(item => item.NotSoldOnLine));
        }
    }
}
