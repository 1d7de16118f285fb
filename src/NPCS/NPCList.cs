/*
 * Factory that builds an NPC of the requested type at pos. Each constructor registers itself in
 * level.npc, and an unmatched type returns null.
 */
using SFML.System;

namespace Mario.NPCS
{
    class NPCList
    {
        public static NPC GetNPC(NPCType type, Vector2f pos, Level level)
        {
            NPC npc = null;
            if (type == NPCType.GUMBA)
                npc = new Gumba(pos, level, Level.rand.Next(1, 3), true);
            if (type == NPCType.VENUS)
                npc = new Venus(pos, level);
            if (type == NPCType.MONEY)
                npc = new Money(pos, level);
            if (type == NPCType.PLAYER)
                npc = new Player(pos, level, 5, -10);
            if (type == NPCType.HAMSTER)
                npc = new Hamster(pos, level, Level.rand.Next(1, 3), true);
            if (type == NPCType.FIRE)
                npc = new Fire(pos, level, Level.rand.Next(1, 3), true);
            if (type == NPCType.HEATH)
                npc = new Heath(pos, level);
            if (type == NPCType.SLIME)
                npc = new Slime(pos, level);

            return npc;
        }
    }
}
