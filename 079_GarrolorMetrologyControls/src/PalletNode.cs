/*
 * Models one position in the pallet grid: its column and row, its link to the next position, its
 * progress and whether it is enabled, raising PropertyChanged so that bound views update.
 * PalletLayoutControl.ResetNodes calls Reset and then UpdateAcceptableDirections on each node;
 * Reset must come first because the neighbour lookups read the parent's Nodes and this node's
 * Position. Connect walks the grid recursively from the start node, numbering nodes in
 * OrderPosition and recording in ConnectionDirection which neighbour comes next. Corner nodes also
 * keep a list of directions a chain may start in, which ChangeDirection cycles through and
 * SetStartState shows as visual states.
 */
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media.Animation;
using System.Threading.Tasks;

namespace Garrolor.Metrology.Controls
{
    public class PalletNode : INotifyPropertyChanged
    {
        public enum StartStates
        {
            EligibleState,
            StartUpState,
            StartRightState,
            StartDownState,
            StartLeftState
        }

        public enum CornerStates
        {
            None,
            TopLeft,
            TopRight,
            BottomLeft,
            BottomRight
        }

        public enum ConnectionStates
        {
            None,
            ToLeft,
            ToRight,
            ToUp,
            ToDown
        }

        public enum ProgressStates
        {
            Skip,
            Waiting,
            Indeterminate,
            Busy,
            Complete,
            Error
        }

        /// <summary>
        /// Neighbour cache filled by FindNeighbors; a field stays null for a side that lies on the
        /// grid's edge.
        /// </summary>
        private PalletNode _nearUp;
        private PalletNode _nearDown;
        private PalletNode _nearLeft;
        private PalletNode _nearRight;
        private ProgressStates _progressState;
        private int _currentProgress;
        /// <summary>
        /// Directions a chain may leave this node in; UpdateAcceptableDirections fills it only for
        /// corner nodes.
        /// </summary>
        private List<ConnectionStates> _acceptableDirections = new List<ConnectionStates>();
        /// <summary>
        /// X is the column (outer index into Nodes) and Y the row (inner index); Reset sets both.
        /// </summary>
        public Point Position { get; set; } = new Point(0, 0);
        public PalletNodeControl MyVisualControl;
        private PalletLayoutControl.Modes _mode;
        private bool _isCorner;
        private int _orderPosition;
        private ConnectionStates _connectionDirection;
        private CornerStates _cornerState;
        private bool _skipExecution;
        private bool _isStartNode;
        private bool _enabled;

        /// <summary>
        /// Runs before Parent is set, so CanToggleNodes cannot block the Enabled assignment here.
        /// </summary>
        public PalletNode()
        {
            Enabled = true;
            ProgressState = ProgressStates.Waiting;
            CurrentProgress = 0;
        }

        /// <summary>
        /// Assigning a list also refreshes the four CanConnect flags; changing the list in place
        /// does not refresh them.
        /// </summary>
        public List<ConnectionStates> AcceptableDirections
        {
            get => _acceptableDirections;
            set
            {
                _acceptableDirections = value;
                CanConnectUp = _acceptableDirections.Contains(ConnectionStates.ToUp);
                CanConnectDown = _acceptableDirections.Contains(ConnectionStates.ToDown);
                CanConnectLeft = _acceptableDirections.Contains(ConnectionStates.ToLeft);
                CanConnectRight = _acceptableDirections.Contains(ConnectionStates.ToRight);
            }
        }

        public int OrderPosition
        {
            get { return _orderPosition; }
            set
            {
                _orderPosition = value;
                OnPropertyRaised("OrderPosition");
            }
        }

        public CornerStates CornerState
        {
            get => _cornerState;
            set
            {
                _cornerState = value;
                OnPropertyRaised("CornerState");
            }
        }

        public bool CanConnectUp { get; set; }
        public bool CanConnectDown { get; set; }
        public bool CanConnectLeft { get; set; }
        public bool CanConnectRight { get; set; }

        public int CurrentProgress
        {
            get => _currentProgress;
            set
            {
                _currentProgress = value;
                OnPropertyRaised("CurrentProgress");
            }
        }


        /// <summary>
        /// Once the node belongs to a layout whose CanToggleNodes is false, assignments are
        /// silently ignored. Otherwise the parent's ActiveNodeCount is recounted before listeners
        /// are notified of the change.
        /// </summary>
        public bool Enabled
        {
            get { return _enabled; }
            set
            {

                if (Parent != null)
                {
                    if (!Parent.CanToggleNodes) return;
                }

                _enabled = value;
                Parent?.UpdateActiveNodeCount();
                OnPropertyRaised("Enabled");
            }
        }

        public ProgressStates ProgressState
        {
            get => _progressState;
            set
            {
                _progressState = value;
                OnPropertyRaised("ProgressState");
            }
        }

        public bool IsStartNode
        {
            get => _isStartNode;
            set
            {
                _isStartNode = value;
                OnPropertyRaised("IsStartNode");
            }
        }

        public bool IsCorner
        {
            get => _isCorner;
            set
            {
                _isCorner = value;
                OnPropertyRaised("IsCorner");
            }
        }

        public ConnectionStates ConnectionDirection
        {
            get => _connectionDirection;
            set
            {
                _connectionDirection = value;
                OnPropertyRaised("ConnectionDirection");
            }
        }

        /// <summary>
        /// Set by Reset; the getter is private, so only this class reads it.
        /// </summary>
        public PalletLayoutControl Parent { private get; set; }

        /// <summary>
        /// The new mode is also pushed to the visual control when one is attached.
        /// </summary>
        public PalletLayoutControl.Modes Mode
        {
            get => _mode;
            set
            {
                _mode = value;
                if (MyVisualControl == null) return;
                MyVisualControl.Mode = value;
            }
        }

        /// <summary>
        /// Attaches the node to a layout at column x and row y, adopts the layout's current mode,
        /// and then works out whether the node is a corner.
        /// </summary>
        public void Reset(PalletLayoutControl parent, int x, int y)
        {
            Parent = parent;
            Mode = Parent.CurrentMode;
            Position = new Point(x, y);
            UpdateIsCorner();
        }

        /// <summary>
        /// Numbers this node with position and hands on to a neighbour whose OrderPosition is still
        /// 0, so ResetConnections must run before the first call. With a horizontal StartDirection
        /// the order is left, right, up, down, and only one neighbour is followed, which gives a
        /// snake. In a 3x2 grid starting top-left, the order is (0,0), (1,0), (2,0), (2,1), (1,1),
        /// (0,1); the last node finds no free neighbour and clears IsBusy.
        /// </summary>
        internal async Task Connect(ConnectionStates direction, int position, bool i_Animate = true)
        {
            GetCornerType();
            OrderPosition = position;
            Parent.IsBusy = true;
            FindNeighbors();
            // When animating, each step waits 0.01 s, or no time at all in micro-template mode.
            var time = (Parent.UseMicroTemplates) ? 0 : .01;
            if (i_Animate)
            {
                await Task.Delay(System.TimeSpan.FromSeconds(time));
            }

            // The direction argument only travels down the recursion; branching follows the
            // parent's StartDirection.
            if (Parent.StartDirection == ConnectionStates.ToLeft || Parent.StartDirection == ConnectionStates.ToRight)
            {
                if (_nearLeft != null && _nearLeft.OrderPosition == 0)
                {
                    ConnectionDirection = ConnectionStates.ToLeft;
                    await _nearLeft.Connect(direction, position + 1, i_Animate);
                }
                else if (_nearRight != null && _nearRight.OrderPosition == 0)
                {
                    ConnectionDirection = ConnectionStates.ToRight;
                    await _nearRight.Connect(direction, position + 1, i_Animate);
                }
                else if (_nearUp != null && _nearUp.OrderPosition == 0)
                {
                    ConnectionDirection = ConnectionStates.ToUp;
                    await _nearUp.Connect(direction, position + 1, i_Animate);
                }
                else if (_nearDown != null && _nearDown.OrderPosition == 0)
                {
                    ConnectionDirection = ConnectionStates.ToDown;
                    await _nearDown.Connect(direction, position + 1, i_Animate);
                }
                else
                {
                    Parent.IsBusy = false;
                }
            }
            else
            {
                // Vertical start: a free up or down neighbour is followed first. When that
                // recursion returns, a left or right neighbour still at 0 is followed as well, and
                // IsBusy is cleared here only when neither side is free at that point.
                if (_nearUp != null && _nearUp.OrderPosition == 0)
                {
                    ConnectionDirection = ConnectionStates.ToUp;
                    await _nearUp.Connect(direction, position + 1, i_Animate);
                }
                else if (_nearDown != null && _nearDown.OrderPosition == 0)
                {
                    ConnectionDirection = ConnectionStates.ToDown;
                    await _nearDown.Connect(direction, position + 1, i_Animate);
                }

                if (_nearLeft != null && _nearLeft.OrderPosition == 0)
                {
                    ConnectionDirection = ConnectionStates.ToLeft;
                    await _nearLeft.Connect(direction, position + 1, i_Animate);
                }
                else if (_nearRight != null && _nearRight.OrderPosition == 0)
                {
                    ConnectionDirection = ConnectionStates.ToRight;
                    await _nearRight.Connect(direction, position + 1, i_Animate);
                }
                else
                {
                    Parent.IsBusy = false;
                }
            }

        }

        public void UpdateAcceptableDirections()
        {
            FindNeighbors();
            if (!IsCorner) return;

            var newList = new List<ConnectionStates>();
            if (_nearDown != null)
            {
                newList.Add(ConnectionStates.ToDown);
            }

            if (_nearUp != null)
            {
                newList.Add(ConnectionStates.ToUp);
            }

            if (_nearLeft != null)
            {
                newList.Add(ConnectionStates.ToLeft);
            }

            if (_nearRight != null)
            {
                newList.Add(ConnectionStates.ToRight);
            }

            AcceptableDirections = newList;
        }

        /// <summary>
        /// Looks up the four neighbours by index and skips any side that lies on the grid's edge;
        /// it does nothing when the parent has no Nodes.
        /// </summary>
        private void FindNeighbors()
        {
            var nodes = this.Parent.Nodes;
            if (nodes == null) return;
            int currentX = (int)Position.X;
            int currentY = (int)Position.Y;
            int colMax = Parent.Nodes.Count() - 1;
            int rowMax = Parent.Nodes.First().Count() - 1;

            if (Position.Y != 0)
            {
                _nearUp = nodes.ElementAt(currentX).ElementAt(currentY - 1);
            }

            if (currentX != colMax)
            {
                _nearRight = nodes.ElementAt(currentX + 1).ElementAt(currentY);
            }

            if (currentY != rowMax)
            {
                _nearDown = nodes.ElementAt(currentX).ElementAt(currentY + 1);
            }

            if (currentX != 0)
            {
                _nearLeft = nodes.ElementAt(currentX - 1).ElementAt(currentY);
            }
        }

        /// <summary>
        /// Updates IsCorner, then shows the start-state visual with animation.
        /// </summary>
        private void UpdateIsCorner()
        {
            IsCorner = GetCornerType() != CornerStates.None;
            SetStartState(true);
        }

        /// <summary>
        /// Only corner nodes whose visual control has a Root show a start state. The parent's
        /// StartDirection chooses the state, and the visual state is looked up by the enum member's
        /// name, such as StartDownState. When StartDirection is None, the previous StartState is
        /// reused.
        /// </summary>
        public void SetStartState(bool i_Animate = true)
        {

            if (!IsCorner || MyVisualControl?.Root == null) return;

            UpdateAcceptableDirections();
            switch (Parent.StartDirection)
            {
                case ConnectionStates.ToDown:
                    StartState = StartStates.StartDownState;
                    break;
                case ConnectionStates.ToUp:
                    StartState = StartStates.StartUpState;
                    break;
                case ConnectionStates.ToRight:
                    StartState = StartStates.StartRightState;
                    break;
                case ConnectionStates.ToLeft:
                    StartState = StartStates.StartLeftState;
                    break;
                default:
                    break;
            }

            VisualStateManager.GoToElementState(MyVisualControl.Root, StartState.ToString(), i_Animate);
        }

        public bool ChangeDirection()
        {
            if (!AcceptableDirections.Contains(ConnectionDirection))
            {
                ConnectionDirection = AcceptableDirections[0];
            }
            else
            {
                if (ConnectionDirection == AcceptableDirections[0])
                {
                    if (AcceptableDirections.Count <= 1) return false;
                    ConnectionDirection = AcceptableDirections[1];
                }
                else
                {
                    ConnectionDirection = AcceptableDirections[0];
                }
            }

            Parent.StartNode = this;
            Parent.StartDirection = ConnectionDirection;
            return true;
        }

        /// <summary>
        /// Checks the corners in the order top-left, top-right, bottom-left, bottom-right and
        /// stores the result in CornerState. In a single column the top node is TopLeft and the
        /// bottom node is BottomLeft; in a single row the right end is TopRight; a 1x1 grid gives
        /// TopLeft.
        /// </summary>
        public CornerStates GetCornerType()
        {
            int currentX = (int)Position.X;
            int currentY = (int)Position.Y;
            int maxX = Parent.ColumnCount - 1;
            int maxY = Parent.RowCount - 1;

            if (currentX == 0 && currentY == 0)
            {
                CornerState = CornerStates.TopLeft;
            }

            else if (currentX == maxX && currentY == 0)
            {
                CornerState = CornerStates.TopRight;
            }

            else if (currentX == 0 && currentY == maxY)
            {
                CornerState = CornerStates.BottomLeft;
            }

            else if (currentX == maxX && currentY == maxY)
            {
                CornerState = CornerStates.BottomRight;
            }
            else
            {
                CornerState = CornerStates.None;
            }

            return CornerState;
        }

        /// <summary>
        /// Plain property with no change notification; SetStartState sets it and uses its name as
        /// the visual state.
        /// </summary>
        public StartStates StartState { get; set; }
        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Raises PropertyChanged for the named property; nothing happens when there are no
        /// subscribers.
        /// </summary>
        private void OnPropertyRaised(string propertyname)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyname));
        }
    }
}
