using System.Diagnostics.CodeAnalysis;

[assembly: SuppressMessage("StyleCop.CSharp.MaintainabilityRules", "SA1400:AccessModifierMustBeDeclared", Justification = "Reviewed. Suppression is OK here.")]
[assembly: SuppressMessage("StyleCop.CSharp.DocumentationRules","SA1600:ElementsMustBeDocumented", Justification = "Reviewed. Suppression is OK here.")]
[assembly: SuppressMessage("StyleCop.CSharp.LayoutRules","SA1518:FileMustNotEndWithBlankLine", Justification = "Reviewed. Suppression is OK here.")]
[assembly: SuppressMessage("StyleCop.CSharp.MaintainabilityRules", "SA1402:FileMayOnlyContainASingleClass", Justification = "Reviewed. Suppression is OK here.")]
[assembly: SuppressMessage("StyleCop.CSharp.ReadabilityRules", "SA1125:UseShorthandForNullableTypes", Justification = "Reviewed. Suppression is OK here.")]
[assembly: SuppressMessage("StyleCop.CSharp.ReadabilityRules", "SA1101:PrefixLocalCallsWithThis", Justification = "Reviewed. Suppression is OK here.")]
[assembly: SuppressMessage("StyleCop.CSharp.NamingRules","SA1308:VariableNamesMustNotBePrefixed",Justification = "Reviewed. Suppression is OK here.")]
[assembly: SuppressMessage("StyleCop.CSharp.MaintainabilityRules","SA1405:DebugAssertMustProvideMessageText", Justification = "Reviewed. Suppression is OK here.")]
[assembly: SuppressMessage("StyleCop.CSharp.NamingRules","SA1316:TupleElementNamesShouldUseCorrectCasing",Justification = "Reviewed. Suppression is OK here.")]
[assembly: SuppressMessage("SonarLint.CodeSmell", "S1243:Change visibility of this method to not 'public'", Justification = "Reviewed. Suppression is OK here.", Scope = "member", Target = "~M:CyteTix.ActiveTabViewModel.#ctor(CyteTix.Interfaces.INavigationService,Honeycomb.Sdk.v1_2.Adapter.Home.IHomeElement,Honeycomb.Sdk.v1_2.Adapter.Home.Start.IHomeDataStoreService)")]
