/*
 * Helpers that shorten a string from either end and pad it to a target length. The cutting methods
 * for each end check the length first, then pass an anchor index and a Direction to Cut, which
 * removes the characters with String.Remove. The filling methods for each end pick the end or the
 * start of the string as the insertion point for FillAt, which inserts fill characters one at a
 * time and cycles through the fill string.
 */
using System;
using System.Text;

namespace Renamer.Util
{

    public static class StringTools
    {
        public static class Cutting
        {
            public static String CutFromEnd(String value, int cutLength)
            {
                // A negative length returns the input unchanged, and a length at or past the
                // string's length returns an empty string, so Cut never gets an out-of-range
                // count.
                if (cutLength < 0)
                {
                    return value;
                }
                else if (cutLength >= value.Length)
                {
                    return String.Empty;
                }
                else
                {
                    // For "abcdef" and cutLength 2, Cut removes from index 6 - 2 = 4, leaving
                    // "abcd".
                    return Cut(value, value.Length, cutLength, Direction.RIGHT_TO_LEFT);
                }
            }

            public static String CutFromBeginning(String value, int cutLength)
            {
                if (cutLength < 0)
                {
                    return value;
                }
                else if (cutLength >= value.Length)
                {
                    return String.Empty;
                }

                return Cut(value, 0, cutLength, Direction.LEFT_TO_RIGHT);
            }
      
            /// <summary>
            /// cutIndex is the start of the removal for LEFT_TO_RIGHT but its exclusive end for
            /// RIGHT_TO_LEFT; String.Remove throws if the range falls outside the string.
            /// </summary>
            public static String Cut(String value, int cutIndex, int cutLength, Direction cutDirection)
            {
                switch(cutDirection)
                {
                    case Direction.LEFT_TO_RIGHT:

                        return value.Remove(cutIndex, cutLength);

                    case Direction.RIGHT_TO_LEFT:

                        return value.Remove(cutIndex - cutLength, cutLength);
                }

                // Reached only for Direction values outside the two named members.
                throw new ArgumentException("Unknown value for direction");
            }
        }

        public static class Filling
        {
            public static String FillEnd(String value, String fillValue, int toLength)
            {
               return FillAt(value, fillValue, value.Length, toLength);
            }

            public static String FillFront(String value, String fillValue, int toLength)
            {
                return FillAt(value, fillValue, 0, toLength);
            }

            public static String FillAt(String value, String fillValue, int fillPosition, int toLength)
            {
                var lenOfValue = value.Length;

                if (String.IsNullOrEmpty(fillValue))
                {
                    throw new ArgumentException("Fill value can't be null or empty");
                }

                StringBuilder strBld = new StringBuilder();
                strBld.Append(value);

                // Positions outside the string are clamped to its nearest end rather than
                // rejected.
                fillPosition = getFillPosition(fillPosition, lenOfValue);

                int counter = lenOfValue;
                int i = 0;
                // With value "7", fillValue "0x", position 0 and toLength 4, this inserts '0', 'x'
                // and '0' to give "0x07"; a toLength at or below the current length inserts
                // nothing and never truncates.
                while (counter < toLength)
                {
                    // Advancing the position keeps the inserted characters in fill order instead
                    // of reversing them.
                    strBld.Insert(fillPosition++, fillValue[i % fillValue.Length]);
                    counter++;
                    i++;
                }

                return strBld.ToString();
            }

            private static int getFillPosition(int fillPosition, int lenOfValue)
            {
                if (fillPosition < 0)
                {
                    fillPosition = 0;
                }
                else if (fillPosition > lenOfValue)
                {
                    fillPosition = lenOfValue;
                }

                return fillPosition;
            }
        }

        public enum Direction
        {
            LEFT_TO_RIGHT,
            RIGHT_TO_LEFT
        }
    }
}
