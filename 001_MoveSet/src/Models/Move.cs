namespace MoveSet.Models
{
    using System.ComponentModel;
    using CytaVik.Toolkit.MathTools;
    using MoveSet.Properties;
    using Newtonsoft.Json;

    /// <summary>
    /// The kinds of entry of a move list. Only Move entries are driven to; MovePoint (a move to a read machine
    /// position) is the same point-to-point move.
    /// </summary>
    public enum MoveTypeEnum
    {
        Move = 0,
        MovePoint = Move,
        MoveIncrement = 1,
        MoveCircular = 2,
    }

    /// <summary>
    /// One entry of the move list: its kind and its X, Y, Z. The list is stored as JSON (Type, X, Y, Z);
    /// Selected and DisplayPrecision belong to the dialog.
    /// </summary>
    public class Move : INotifyPropertyChanged
    {
        private MoveTypeEnum type;
        private double x;
        private double y;
        private double z;
        private bool selected;
        private int displayPrecision = 4;

        public Move()
        {
        }

        public Move(MoveTypeEnum type, double x, double y, double z)
        {
            this.type = type;
            this.x = x;
            this.y = y;
            this.z = z;
        }

        public event PropertyChangedEventHandler PropertyChanged;

        public MoveTypeEnum Type { get => type; set { type = value; Changed(nameof(Type)); } }
        public double X { get => x; set { x = value; Changed(nameof(X)); } }
        public double Y { get => y; set { y = value; Changed(nameof(Y)); } }
        public double Z { get => z; set { z = value; Changed(nameof(Z)); } }

        [JsonIgnore]
        public bool Selected { get => selected; set { selected = value; Changed(nameof(Selected)); } }

        /// <summary>Decimals shown in the dialog's list.</summary>
        [JsonIgnore]
        public int DisplayPrecision { get => displayPrecision; set { displayPrecision = value; Changed(nameof(DisplayPrecision)); } }

        public Point3 toPoint3()
        {
            return new Point3(X, Y, Z);
        }

        /// <summary>The list line: the kind and the coordinates with DisplayPrecision decimals.</summary>
        public override string ToString()
        {
            string kind = Type == MoveTypeEnum.MoveIncrement ? Resources.Increment : Type == MoveTypeEnum.MoveCircular ? Resources.Circular : Resources.Move;
            return string.Format("{0}  X {1}  Y {2}  Z {3}", kind, X.ToFormattedString(DisplayPrecision, true),
                Y.ToFormattedString(DisplayPrecision, true), Z.ToFormattedString(DisplayPrecision, true));
        }

        private void Changed(string name)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(name));
            if (name != nameof(Selected))
            {
                PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(string.Empty));
            }
        }
    }
}
