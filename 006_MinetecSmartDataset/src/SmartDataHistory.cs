using System.Collections.Generic;

namespace Minetec.SmartDataset
{
    /// <summary>
    /// The change sets the stepper has applied in one run. A set seen before means the rules
    /// cycle, so Add refuses it.
    /// </summary>
    internal class SmartDataHistory
    {
        private readonly Dictionary<int, List<SmartDataStack>> _Stacks = new Dictionary<int, List<SmartDataStack>>();

        /// <summary>False when an equal stack was already added.</summary>
        public bool Add(SmartDataStack smartDataStack)
        {
            List<SmartDataStack> stacks;
            int hashCode = smartDataStack.GetHashCode();
            if (!_Stacks.TryGetValue(hashCode, out stacks)) _Stacks[hashCode] = stacks = new List<SmartDataStack>();
            if (stacks.Exists(stack => stack.Equals(smartDataStack))) return false;
            stacks.Add(smartDataStack);
            return true;
        }

        public void Clear()
        {
            _Stacks.Clear();
        }
    }
}
