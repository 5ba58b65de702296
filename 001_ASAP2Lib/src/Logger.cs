/*
 * Collects titled text sections under an overall title and renders them as plain text. AddSection
 * appends a section with empty text, and SetLastSectionText then fills in the newest one, so
 * callers add a section before setting its text.
 */
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace ASAP2Lib
{
  public class Logger
  {
    #region Sections
    public SectionCollection Sections { get; set; }
    public string Title { get; set; }
    #endregion

    #region Operations
    public Logger(string p_title)
    {
      Title = p_title;

      Sections = new SectionCollection();
    }

    public Logger()
    {
      Title = "";
      Sections = new SectionCollection();
    }

    public void AddSection(string p_title)
    {
      var section = new Section(p_title);
      section.Text = "";
      Sections.Add(section);
    }

    /// <summary>
    /// Does nothing while no section exists; otherwise it changes only the most recently added
    /// section, whatever its title.
    /// </summary>
    public void SetLastSectionText(string p_text)
    {
      if (Sections.Count > 0)
      {
        int last_index = Sections.Count - 1;
        Sections[last_index].Text = p_text;
      }
    }

    public class SectionCollection : List<Section>
    {
      /// <summary>
      /// Linear search returning the first exact title match, or -1; duplicate titles are allowed,
      /// so later ones are never found.
      /// </summary>
      public int IndexOf(string p_title)
      {
        for (int i = 0; i < Count; ++i)
        {
          if (this[i].Title == p_title) return i;
        }
        // not found
        return -1;
      }
    } // end of SectionCollection
    #endregion


    #region Implementations
    public override string ToString()
    {
      var r_val = new StringBuilder();

      // Sections print ordered by title rather than insertion; OrderBy is stable, so equal titles
      // keep their added order.
      var sorted = Sections.OrderBy(s => s.Title).ToList();

      r_val.AppendLine(Title);

      r_val.AppendLine();

      foreach (var section in sorted)
      {
        r_val.AppendLine(section.Title);
        r_val.AppendLine(section.Text);
        r_val.AppendLine();
      }
      
      return r_val.ToString();
    }
    #endregion

    public class Section
    {
      public string Title { get; set; }
      public string Text { get; set; }

      public Section(string p_title)
      {
        Title = p_title;
      }
    } // end of Section

  }  // end of Logger
}
