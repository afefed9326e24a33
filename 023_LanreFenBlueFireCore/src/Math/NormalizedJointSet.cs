/*
 * Maps each joint value into a 0–1 scale through (v − min) / (max − min) per joint, and ToJointSet
 * reverses it. For min −90, max 90 and v 45, the result is 135/180 = 0.75, which maps back to −90
 * + 0.75·180 = 45. Values outside the range are not clamped, and min equal to max divides by zero.
 * Instances built from another share its min and max arrays by reference. SetValue and AddToValue
 * return new instances and leave the original unchanged.
 */
using System.Linq;

namespace LanreFen.BlueFire.Core.Math
{
    public class NormalizedJointSet
    {
        private readonly float[] _maxValues;
        private readonly float[] _minValues;
        private readonly float[] _values;

        public NormalizedJointSet(JointSet values, JointSet min, JointSet max)
        {
            _minValues = min.ToFloatArray();
            _maxValues = max.ToFloatArray();
            _values = values.ToFloatArray();
            for (var i = 0; i < _values.Length; i++)
                _values[i] = (_values[i] - _minValues[i]) / (_maxValues[i] - _minValues[i]);
        }

        public NormalizedJointSet(JointSet values, NormalizedJointSet other)
        {
            _values = values.ToFloatArray();
            _minValues = other._minValues;
            _maxValues = other._maxValues;
            for (var i = 0; i < _values.Length; i++)
                _values[i] = (_values[i] - _minValues[i]) / (_maxValues[i] - _minValues[i]);
        }

        /// <summary>
        /// Takes ownership of values as given, already normalized; the array is neither copied nor
        /// rescaled.
        /// </summary>
        public NormalizedJointSet(float[] values, NormalizedJointSet other)
        {
            _values = values;
            _minValues = other._minValues;
            _maxValues = other._maxValues;
        }

        public JointSet ToJointSet()
        {
            var result = new JointSet(_values.Length);
            for (var i = 0; i < _values.Length; i++)
                result[i] = _minValues[i] + _values[i] * (_maxValues[i] - _minValues[i]);
            return result;
        }

        /// <summary>
        /// Copies the array first, so this instance and any set sharing its values are unchanged;
        /// amount is on the normalized scale.
        /// </summary>
        public NormalizedJointSet SetValue(int index, float amount)
        {
            var newArray = _values.ToArray();
            newArray[index] = amount;
            return new NormalizedJointSet(newArray, this);
        }

        public NormalizedJointSet AddToValue(int index, float amount)
        {
            var newArray = _values.ToArray();
            newArray[index] += amount;
            return new NormalizedJointSet(newArray, this);
        }
    }
}
