/*
 * Each checkbox stands for one AxisType and edits a shared FormatTypes list. Checking adds its
 * type: Auto clears the list first, and any other type removes Auto. Unchecking removes the box's
 * type. Every change is broadcast through the static mediator under this behavior's type as key.
 * Each attached instance then re-syncs its IsChecked and 1-based Index in OnAxisChanged. Because
 * FormatTypes is a plain List, the mediator broadcast is the only way other boxes learn of
 * in-place edits.
 */
using DimensionSharedViews.Models;
using Cannoli.v5_0.Base.ViewModels.Dynamic; using Cannoli.v5_0.Interfaces;
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Interactivity;
using System.Windows.Markup;

namespace DimensionSharedViews.Behaviors
{
    public class DimsionAxisCheckBehavior : Behavior<CheckBox>
    {
        /// <summary>
        /// Defaults to Auto, so a box with no AxisType set acts as the exclusive Auto option.
        /// </summary>
        public static readonly DependencyProperty AxisTypeProperty =
            DependencyProperty.Register("AxisType", typeof(DimensionInfoFormatType),
            typeof(DimsionAxisCheckBehavior), new PropertyMetadata(DimensionInfoFormatType.Auto));

        public DimensionInfoFormatType AxisType
        {

            get { return (DimensionInfoFormatType)GetValue(AxisTypeProperty); }
            set { SetValue(AxisTypeProperty, value); }
        }

        public static readonly DependencyProperty FormatTypesProperty =
            DependencyProperty.Register("FormatTypes", typeof(List<DimensionInfoFormatType>),
            typeof(DimsionAxisCheckBehavior), new PropertyMetadata(null, PropertyChangedCallback));

        /// <summary>
        /// Assigning a new list on any instance broadcasts, so every registered box re-syncs
        /// against its own FormatTypes.
        /// </summary>
        private static void PropertyChangedCallback(DependencyObject i_DependencyObject, DependencyPropertyChangedEventArgs i_DependencyPropertyChangedEventArgs)
        {
            DynamicViewModelBase.Mediator.NotifyColleagues(typeof(DimsionAxisCheckBehavior), null);
        }

        public List<DimensionInfoFormatType> FormatTypes
        {

            get { return (List<DimensionInfoFormatType>)GetValue(FormatTypesProperty); }
            set { SetValue(FormatTypesProperty, value); }
        }

        /// <summary>
        /// 1-based position of AxisType in FormatTypes, or null when the type is absent.
        /// </summary>
        public static readonly DependencyProperty IndexProperty =
            DependencyProperty.Register("Index", typeof(Int32?),
            typeof(DimsionAxisCheckBehavior), new PropertyMetadata(null));

        public Int32? Index
        {

            get { return (Int32?)GetValue(IndexProperty); }
            set { SetValue(IndexProperty, value); }
        }

        protected override void OnAttached()
        {
            base.OnAttached();
            AssociatedObject.Checked += new RoutedEventHandler(this.AssociatedObject_Checked);
            AssociatedObject.Unchecked += new RoutedEventHandler(this.AssociatedObject_Unchecked);
            // Registration is keyed by the behavior type, so every instance receives every
            // broadcast.
            DynamicViewModelBase.Mediator.Register(typeof(DimsionAxisCheckBehavior),OnAxisChanged);
        }

        private void OnAxisChanged(object i_Obj)
        {
            // Boxes without a bound list ignore broadcasts.
            if (this.FormatTypes == null)
            {
                return;
            }

            // Example: FormatTypes [X, Y] with AxisType Y gives Index 2 and checked; with AxisType
            // Z it gives null and unchecked.
            if ((this.FormatTypes.IndexOf(this.AxisType) == -1))
            {
                Index = null;
                // The resulting Unchecked handler finds the type already absent, so it neither
                // edits the list nor broadcasts again.
                AssociatedObject.IsChecked = false;
            }
            else
            {
                Index = this.FormatTypes.IndexOf(this.AxisType) + 1;
                AssociatedObject.IsChecked = true;
            }
        }

        private void AssociatedObject_Unchecked(object sender, RoutedEventArgs e)
        {
            if (this.FormatTypes == null)
            {
                return;
            }

            // The broadcast fires only when the list actually changed.
            if (this.FormatTypes.Contains(this.AxisType))
            {
                this.FormatTypes.Remove(AxisType);
                DynamicViewModelBase.Mediator.NotifyColleagues(typeof(DimsionAxisCheckBehavior), null);
            }
        }

        private void AssociatedObject_Checked(object sender, RoutedEventArgs e)
        {
            if (this.FormatTypes == null)
            {
                return;
            }

            // Auto is exclusive. Example: [Auto] and then checking X gives [X]. Checking Auto
            // afterwards gives [Auto], and the broadcast unchecks X.
            if (this.AxisType == DimensionInfoFormatType.Auto)
            {
                this.FormatTypes.Clear();
            }
            else if (this.FormatTypes.Contains(DimensionInfoFormatType.Auto))
            {
                this.FormatTypes.Remove(DimensionInfoFormatType.Auto);
            }

            // Prevents duplicates and sends a broadcast only when the type is actually added.
            if (!this.FormatTypes.Contains(this.AxisType))
            {
                this.FormatTypes.Add(AxisType);
                DynamicViewModelBase.Mediator.NotifyColleagues(typeof(DimsionAxisCheckBehavior), null);
            }
        }

        protected override void OnDetaching()
        {
            base.OnDetaching();
            if (this.AssociatedObject != null)
            {
                this.AssociatedObject.Checked -= new RoutedEventHandler(this.AssociatedObject_Checked);
                AssociatedObject.Unchecked -= new RoutedEventHandler(this.AssociatedObject_Unchecked);
                // Unregisters by handler so this instance stops receiving broadcasts after detach.
                DynamicViewModelBase.Mediator.UnRegister(OnAxisChanged);
            }
        }
    }
}
