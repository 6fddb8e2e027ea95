using System;

namespace CYVETO.Framework.Common
{
    public class IncidentID
    {
        public static string GetIncidentID(int pLenghth)
        {            
            // Seeded from a new Guid's hash, so each call gets its own seed.
            Random random = new Random(Guid.NewGuid().GetHashCode());
            int tmpNumber = 0;
            String incidentID = string.Empty;

            if (pLenghth > 0)
            {
                for (int i = 0; i < pLenghth; i++)
                {
                    do
                    {
                        // Redraws until the code is 50–57 or 65–90 and is neither 73 nor 79; for
                        // example, 60 and 73 are redrawn, and 65 becomes 'A'.
                        tmpNumber = random.Next(50, 91);
                    } while ((tmpNumber >= 50 && tmpNumber <= 57) == false && (tmpNumber >= 65 && tmpNumber <= 90) == false || tmpNumber == 73 || tmpNumber == 79);

                    incidentID = incidentID + Convert.ToChar(tmpNumber);
                }

                // Hyphen goes after pLenghth / 2 characters, so length 6 gives three, hyphen,
                // three; a single character gets none.
                if (incidentID.Length > 1)
                    incidentID = incidentID.Insert(pLenghth / 2, "-");
            }
            return incidentID;
        }
    }
}
