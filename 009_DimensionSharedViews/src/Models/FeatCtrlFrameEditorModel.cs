/*
 * Holds editor-level state for a set of feature control frames: the frame collection, commands
 * supplied by the owner, and many independent Has and Is flags. The constructor creates an empty
 * collection, allows creating segments but not deleting them, and enables advanced modifiers.
 * Every other flag starts at its default, and the commands and strings stay unset. Each property
 * is a plain Get/Set pair, and the class links none of them to each other. Any rule such as one
 * flag depending on another must therefore live in the code that sets them.
 */
using System.Collections.ObjectModel;
using System.Windows;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using PcDmisShared.ViewModels;

namespace DimensionSharedViews.Models
{
    public class FeatCtrlFrameEditorModel : NotifyPropertyViewModel
    {
        public FeatCtrlFrameEditorModel()
        {
            // Replacing the collection through the setter swaps in a new object, so anything
            // holding the old collection keeps seeing the old frames.
            FeatureControlFrames = new ObservableCollection<FeatCtrlFrame>();
            IsAllowedToCreateSegment = true;
            IsAllowedToDeleteSegment = false;
            IsEnableAdvancedModifiers = true;
        }

        public ObservableCollection<FeatCtrlFrame> FeatureControlFrames
        {
            get
            {
                return Get<ObservableCollection<FeatCtrlFrame>>();
            }
            set
            {
                Set(value);
            }
        }
        /// <summary>
        /// No command is created here; until the owner assigns them, the command properties read
        /// whatever Get returns for an unset value.
        /// </summary>
        public RelayCommand NewToleranceCmd
        {
            get
            {
                return Get<RelayCommand>();
            }
            set
            {
                Set(value);
            }
        }

        public RelayCommand DeleteSegmentCmd
        {
            get
            {
                return Get<RelayCommand>();
            }
            set
            {
                Set(value);
            }
        }

        public bool IsAllowedToCreateSegment
        {
            get
            {
                return Get<bool>();
            }
            set
            {
                Set(value);
            }
        }

        /// <summary>
        /// Starts false and is set only by the owner, so deleting stays off until the owner turns
        /// it on.
        /// </summary>
        public bool IsAllowedToDeleteSegment
        {
            get
            {
                return Get<bool>();
            }
            set
            {
                Set(value);
            }
        }

        public RelayCommand<Window> EditPLanarZoneCmd
        {
            get
            {
                return Get<RelayCommand<Window>>();
            }
            set
            {
                Set(value);
            }
        }

        public string Orientation
        {
            get
            {
                return Get<string>();
            }
            set
            {
                Set(value);
            }
        }

        public bool IsPlanarZoneVisible
        {
            get
            {
                return Get<bool>();
            }
            set
            {
                Set(value);
            }
        }

        /// <summary>
        /// Each Has/Is pair, such as HasConicity and IsConicity, is stored separately, so clearing
        /// the Has flag does not reset the Is flag.
        /// </summary>
        public bool HasConicity
        {
            get
            {
                return Get<bool>();
            }
            set
            {
                Set(value);
            }
        }

        public bool IsConicity
        {
            get
            {
                return Get<bool>();
            }
            set
            {
                Set(value);
            }
        }

        public bool HasLengthVersusWidth
        {
            get
            {
                return Get<bool>();
            }
            set
            {
                Set(value);
            }
        }

        public bool IsLengthRatherThanWidth
        {
            get
            {
                return Get<bool>();
            }
            set
            {
                Set(value);
            }
        }

        public bool HasMedianPoints
        {
            get
            {
                return Get<bool>();
            }
            set
            {
                Set(value);
            }
        }

        public bool IsMedianPoints
        {
            get
            {
                return Get<bool>();
            }
            set
            {
                Set(value);
            }
        }

        public bool HasAdvancedModifiers
        {
            get
            {
                return Get<bool>();
            }
            set
            {
                Set(value);
            }
        }

        /// <summary>
        /// This is the only modifier flag the constructor turns on; HasAdvancedModifiers and
        /// IsAdvancedModifiers keep their default values.
        /// </summary>
        public bool IsEnableAdvancedModifiers
        {
            get
            {
                return Get<bool>();
            }
            set
            {
                Set(value);
            }
        }

        public bool HasCustomizedDrf
        {
            get
            {
                return Get<bool>();
            }
            set
            {
                Set(value);
            }
        }

        public bool IsCustomizedDrf
        {
            get
            {
                return Get<bool>();
            }
            set
            {
                Set(value);
            }
        }

        public bool IsAdvancedModifiers
        {
            get
            {
                return Get<bool>();
            }
            set
            {
                Set(value);
            }
        }

        public bool HasRunoutOptions
        {
            get
            {
                return Get<bool>();
            }
            set
            {
                Set(value);
            }
        }

        /// <summary>
        /// IsConical is stored separately from IsConicity, and neither property changes the other.
        /// </summary>
        public bool IsConical
        {
            get
            {
                return Get<bool>();
            }
            set
            {
                Set(value);
            }
        }

        /// <summary>
        /// The cone angle is kept as text and is not parsed or checked here.
        /// </summary>
        public string ConeAngle
        {
            get
            {
                return Get<string>();
            }
            set
            {
                Set(value);
            }
        }
    }
}
