/*
 * Tracks a JointSet state with two samples of history, derives finite-difference velocity and
 * acceleration on each new input, and sets IsIdle when every considered joint's |velocity| +
 * |acceleration| stays within IdleTolerance. SetState, which both constructors run, fills the
 * history with that one state, so the first SetInput differences against it.
 */
namespace LanreFen.BlueFire.Core.Math.Filtering
{
    public class JointSetFilter
    {
        private int _numJointsToConsider;
        private JointSet _yt2;
        private JointSet _yt1;
        private JointSet _yt;
        private JointSet _vt;
        private JointSet _at;
        private JointSet _ut;

        public bool IsIdle { get; private set; } = true;

        public JointSetFilter(JointSet initialState, double idleTolerance = 0.01)
        {
            SetState(initialState);

            _numJointsToConsider = initialState.Count;
            IdleTolerance = idleTolerance;
        }

        public JointSetFilter(JointSet initialState, int numJtsToConsider, double idleTolerance = 0.01)
        {
            SetState(initialState);
            // Only a count strictly between zero and the state's joint count narrows the check;
            // for example, 3 of 6 checks joints 0 to 2, while 0, a negative count or 6 or more
            // checks all joints.
            if (numJtsToConsider < initialState.Count && numJtsToConsider > 0)
                _numJointsToConsider = numJtsToConsider;
            else
                _numJointsToConsider = initialState.Count;
            IdleTolerance = idleTolerance;
        }

        public double IdleTolerance { get; set; }

        public JointSet State => _yt;

        public void SetState(JointSet value)
        {
            _yt = value;

            _vt = new JointSet(_yt.Count);
            _at = new JointSet(_yt.Count);

            _ut = new JointSet(_yt);
            _yt1 = new JointSet(_yt);
            _yt2 = new JointSet(_yt);
        }

        public void SetInput(JointSet input, double dt)
        {
            _ut = input;
            
            _yt2 = _yt1;
            _yt1 = _yt;
            _yt = _ut;

            // Backward differences: positions 0, 0, 1 with dt = 1 give v = 1 and a = 0 - 0 + 1 =
            // 1.
            _vt = (_yt - _yt1) / dt;
            _at = (_yt2 - 2 * _yt1 + _yt) / (dt * dt);

            for (var i = 0; i < _numJointsToConsider; i++)
            {
                if (BfMath.Abs(_vt[i]) + BfMath.Abs(_at[i]) <= IdleTolerance) continue;
                IsIdle = false;
                _vt = new JointSet(_yt.Count);
                _at = new JointSet(_yt.Count);
                return;
            }

            IsIdle = true;
        }
    }
}
