/*
 * Holds one private Name property, visible only inside the class.
 */
namespace SQL_Planner
{
    class Field
    {
        string Name { get; set; }
    }
}
