/*
 * Holds one helper, Add, which returns the sum of its arguments.
 */
namespace BelviVex
{
    public class ClassSmallerAnimalsFunctions1
    {
        public int Add(int a, int b)
        {
            return a + b;
        }
    }
}
