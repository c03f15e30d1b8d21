/*
 * Masks what sits between an opening tag such as <PAN> and the next matching closing tag </PAN>.
 * One style replaces the whole value with a fixed word. The other keeps the first six and last
 * four characters and stars the rest. The two public tag methods wrap a private scanning loop and
 * turn any exception into a failure message, which the caller then receives instead of the text.
 * maskPartOfText and getMaskString do the per-value work for the partial style.
 */
using System;
using System.Linq;
using System.Text;

namespace MessageToolkit.Log
{
    static class LogFilterUtil
    {
        private static String maskWholeTag(String text, String tagName, String replacementText)
        {
            String startTag = "<" + tagName + ">";
            String endTag = "</" + tagName + ">";
            int startTagLen = startTag.Length;

            int searchStartIx = 0;
            int nextIx;

            // Each pass finds the next start tag from searchStartIx and the first end tag after
            // it. A start tag with no later end tag stops the scan and leaves the rest unchanged.
            // A null text throws here, and the public wrapper catches it.
            while ((nextIx = text.IndexOf(startTag, searchStartIx)) != -1)
            {
                int endIx = text.IndexOf(endTag, nextIx);
                if (endIx == -1)
                    // End tag not found
                    break;


                // Mask out
                String partAfterTag = text.Substring(nextIx + startTagLen, endIx - (nextIx + startTagLen));

                partAfterTag = replacementText;

                text = text.Substring(0, nextIx + startTagLen) +
                partAfterTag +
                text.Substring(endIx);

                // The rebuilt text keeps this start tag at the same index, so resuming one
                // character past it skips the tag just handled and still finds later ones.
                searchStartIx = nextIx + 1;
            }

            return text;
        }

        public static String maskWholeTag(String text, String tagName)
        {
            try
            {
                return maskWholeTag(text, tagName, "DATAREMOVED");
            }
            catch (Exception e)
            {
                return "Failure during mask of log text: " + e.Message;
            }
        }


        public static String maskTagPANStyle(String text, String tagName)
        {
            try
            {
                // For example, <PAN>1234567890123456</PAN> becomes <PAN>123456******3456</PAN>.
                return maskPartOfTag(text, tagName, "*", (uint)6, (uint)4);
            }
            catch (Exception e)
            {
                return "Failure during mask of log text: " + e.Message;
            }
        }

        private static String maskPartOfTag(String text, String tagName, String replacementCharacter, uint nbrUnmaskedBegin, uint nbrUnmaskedEnd)
        {
            String startTag = "<" + tagName + ">";
            String endTag = "</" + tagName + ">";
            int startTagLen = startTag.Length;

            int searchStartIx = 0;
            int nextIx;

            while ((nextIx = text.IndexOf(startTag, searchStartIx)) != -1)
            {
                int endIx = text.IndexOf(endTag, nextIx);
                if (endIx == -1)
                    // End tag not found
                    break;


                // Mask out
                String maskedPart = maskPartOfText(text.Substring(nextIx + startTagLen, endIx - (nextIx + startTagLen)), replacementCharacter, nbrUnmaskedBegin, nbrUnmaskedEnd);

                text = text.Substring(0, nextIx + startTagLen) +
                maskedPart +
                text.Substring(endIx);

                searchStartIx = nextIx + 1;
            }

            return text;
        }

        public static String maskPartOfText(String unmaskedText,
                                String replacementCharacter, uint nbrUnmaskedBegin, uint nbrUnmaskedEnd)
        {
            String maskedText = String.Empty;

            // An int minus a uint is computed as a long, so diff can drop below zero instead of
            // wrapping. With 6 and 4, a 16-character value gives 6 stars in the middle and a
            // 10-character value gives 0 and stays unchanged. An 8-character value gives -2 and
            // takes the else branch, which stars all 8.
            var diff = unmaskedText.Length - nbrUnmaskedBegin - nbrUnmaskedEnd;
            if (diff > -1)
            {
                String startText = unmaskedText.Substring(0, (int)nbrUnmaskedBegin);
                String endText = unmaskedText.Substring(unmaskedText.Length - (int)nbrUnmaskedEnd, (int)nbrUnmaskedEnd);

                maskedText = startText + getMaskString((int)diff, replacementCharacter) + endText;

            }
            else
            {
                maskedText = getMaskString(unmaskedText.Length, replacementCharacter);
            }

            return maskedText;

        }

     
        private static String getMaskString(int maskedLength, String replacementCharacter)
        {
            StringBuilder maskedText = new StringBuilder(maskedLength);
                // The replacement string is appended once per masked position, so a
                // multi-character replacement makes the result longer than maskedLength. A length
                // of zero gives an empty string.
                for (int i = 0; i < maskedLength; i++)
                {
                    maskedText.Append(replacementCharacter);
                }

                return maskedText.ToString();


        }	

    }
}
