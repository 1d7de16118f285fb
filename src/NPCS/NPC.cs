/*
 * NPC is the base for every character and pickup. It holds stats, velocity and a textured
 * rectangle, registers itself in level.npc, and runs its own per-frame loop from Draw. Each Draw
 * runs FixedUpdate, gravity and tile collision in Physics, then Update for living NPCs or
 * DeadUpdate for dead ones, and tints the sprite while invulnerable. Damage flows from SetDamage
 * on the attacker to GetDamage on the target, which may call Death to pay price into the player's
 * exp.
 */
using Mario.Particles;
using Mario.Tiles;
using SFML.Graphics;
using SFML.System;
using System;

namespace Mario.NPCS
{
    class NPC : Transformable, Drawable
    {
        public int id;
        public static float G = 0.6f;
        /// <summary>
        /// Vertical kick, upward in screen coordinates, applied on taking damage, on death and on a
        /// stomp bounce.
        /// </summary>
        public static float push = -10;
        public int damage;
        public int heath;
        public int maxHeath;

        /// <summary>
        /// Frames of invulnerability left. GetDamage sets it to timeImortal, and Physics counts it
        /// down to zero.
        /// </summary>
        public int timerImortal;
        public int timeImortal = 50;
        public int price;

        public bool isEnemy;
        public bool isDead = false;
        public bool isActive = true;

        public float g;

        public Vector2f sizeRect;
        public Vector2f velocity;

        public RectangleShape rect;
        public Color color;

        public NPCType type;
        public Level level;

        public NPC(Vector2f position, Vector2f sizeRect, Texture texture,Color color, int heath, int damage, int price, bool isEnemy, NPCType type, Level level)
        {
            this.sizeRect = sizeRect;
            this.heath = heath;
            this.damage = damage;
            this.price = price;
            this.level = level;
            this.isEnemy = isEnemy;
            this.type = type;
            maxHeath = heath;

            rect = new RectangleShape(sizeRect);
            Position = position;
            rect.Texture = texture;
            rect.FillColor = color;
            this.color = color;

            g = G;
            // Reuses the first null slot, so slots freed by pickups or saved NPCs are recycled. If
            // there is no free slot, the NPC is appended and id becomes the new last index.
            bool find = false;
            for (int i = 0; i < level.npc.Count; i++)
            {
                if (level.npc[i] == null&&!find)
                {
                    level.npc[i] = this;
                    id = i;
                    find = true;
                }
            }
            if (!find)
            {
                level.npc.Add(this);
                id = level.npc.Count - 1;
            }
        }
        /// <summary>
        /// This constructor neither registers in level.npc nor sets g, so id and g stay 0 and
        /// Physics applies no gravity to the object.
        /// </summary>
        public NPC(Vector2f position, Vector2f sizeRect, Color color, Level level)
        {
            this.sizeRect = sizeRect;
            this.level = level;
            rect = new RectangleShape(sizeRect);
            Position = position;
            rect.FillColor = color;
            this.color = color;
        }

        public virtual void CreateParticlesByDamage(int count)
        {
            for (int i = 0; i < count; i++)
            {
                float x = Level.rand.Next((int)Position.X, (int)(Position.X + sizeRect.X));
                float y = Level.rand.Next((int)Position.Y, (int)(Position.Y + sizeRect.Y));

                new Particle_NPC(new Vector2f(x, y), level);
            }
        }

        public void AddHeath(int addingHeath)
        {
            heath += addingHeath;
            if (heath > maxHeath)
            {
                heath = maxHeath;
            }
        }

        public void GetDamage(int damage)
        {
            if (isActive)
            {
                // While the invulnerability timer runs, hits are ignored entirely, so one touch
                // cannot drain heath over consecutive frames.
                if (timerImortal == 0)
                {
                    Random random = new Random();
                    CreateParticlesByDamage(15);
                    velocity += new Vector2f(random.Next(-2, 3), push);
                    heath -= damage;
                    // Death triggers at zero or below. The timer is still set afterwards, so a
                    // dead NPC shows the red tint for timeImortal frames.
                    if (!(heath > 0))
                    {
                        Death();
                    }
                    timerImortal = timeImortal;
                }
            }
        }

        public void SetDamage(NPC npc)
        {
                if (isActive) npc.GetDamage(damage);
        }

        public void Death()
        {
            if (isActive)
            {
                isDead = true;
                Random random = new Random();
                level.player.exp += price;
                velocity = new Vector2f(random.Next(-2, 3), push);
            }
        }

        public void Intersects()
        {
            int tileX = (int)(Position.X / Tile.SIZE);
            int tileY = (int)(Position.Y / Tile.SIZE);
            // Scans a 20 by 20 tile window, from tileX - 10 through tileX + 9, clipped to the
            // level bounds. Every solid tile that overlaps the NPC box is resolved.
            for (int i = tileX - 10; i < tileX+10; i++)
            {
                for (int j = tileY - 10; j < tileY+10; j++)
                {
                    if (i >= 0 && i < level.sizeX && j >= 0 && j < level.sizeY)
                    {
                        if (level.tile[i, j].tileType != TileType.AIR)
                        {
                            FloatRect rectA = new FloatRect(Position - rect.Origin, sizeRect);
                            FloatRect rectB = new FloatRect(level.tile[i, j].Position, new Vector2f(Tile.SIZE, Tile.SIZE));

                            
                            if (rectA.Intersects(rectB))
                            {
                                // Landing needs the box bottom below the tile top, the box top
                                // above it, and the horizontal centre over the tile. Example: box
                                // top 10, height 32, tile top 40 gives sY = 40 - 42 = -2, which
                                // lifts the NPC 2 pixels and zeroes its vertical speed.
                                if (rectA.Top + rectA.Height > rectB.Top && rectA.Top + 0 < rectB.Top && rectA.Left + rectA.Width / 2 >= rectB.Left && rectA.Left + rectA.Width / 2 <= rectB.Left + rectB.Width)
                                {
                                    velocity = new Vector2f(velocity.X, 0);
                                    float sY = rectB.Top - (rectA.Top + rectA.Height);
                                    Position += new Vector2f(0, sY);
                                }
                                // Head hit: the tile bottom lies inside the box and the centre is
                                // over the tile. The NPC is pushed below the tile, its horizontal
                                // speed is cleared and it gets a downward speed of 1.
                                if (rectA.Top < rectB.Top + rectB.Height && rectA.Top + rectA.Height > rectB.Top + rectB.Height && rectA.Left + rectA.Width / 2 >= rectB.Left && rectA.Left + rectA.Width / 2 <= rectB.Left + rectB.Width)
                                {
                                    velocity = new Vector2f(0, 1);
                                    float sY = rectB.Top + rectB.Height - rectA.Top;
                                    Position += new Vector2f(0, sY);
                                }
                                // Side hits need the tile's vertical midpoint inside the box, so
                                // shallow overlaps at the feet or head do not count as walls. This
                                // case pushes the NPC to the left of the tile.
                                if (rectA.Left + rectA.Width > rectB.Left && rectA.Left + 0 < rectB.Left && rectA.Top + rectA.Height > rectB.Top + rectB.Height / 2 && rectA.Top + 0 < rectB.Top + rectB.Height / 2)
                                {
                                    velocity = new Vector2f(0, velocity.Y);
                                    float sX = rectB.Left - (rectA.Left + rectA.Width);
                                    Position += new Vector2f(sX, 0);
                                }
                                if (rectA.Left < rectB.Left + rectB.Width && rectA.Left + rectA.Width > rectB.Left + rectB.Width && rectA.Top + rectA.Height > rectB.Top + rectB.Height / 2 && rectA.Top + 0 < rectB.Top + rectB.Height / 2)
                                {
                                    velocity = new Vector2f(0, velocity.Y);
                                    float sX = rectB.Left + rectB.Width - rectA.Left;
                                    Position += new Vector2f(sX, 0);
                                }
                            }
                        }
                    }
                }
            }
        }

        public void Physics()
        {
            velocity += new Vector2f(0, g);
            if (velocity.Y > 15)
                velocity = new Vector2f(velocity.X, 15);
            Position += velocity;
            // Dead NPCs skip tile collision, so after the death kick they fall through the level.
            if(!isDead)
            Intersects();

            timerImortal--;
            if (timerImortal < 0)
                timerImortal = 0;
        }

        public void SaveNPC()
        {
            int tileX = (int)(Position.X / Tile.SIZE);
            int tileY = (int)(Position.Y / Tile.SIZE);

            Vector2f cameraPos = level.camera-(Vector2f)(Program.win.Size/2);
            int cameraTileX = (int)(cameraPos.X / Tile.SIZE);
            int cameraTileY = (int)(cameraPos.Y / Tile.SIZE);

            // An NPC past the right edge of the view is handed to its tile with AddNPC and removed
            // from level.npc, but only if that tile lies inside the level.
            if (tileX > cameraTileX + Program.win.Size.X / Tile.SIZE)
            {
                if (tileX >= 0 && tileX < level.sizeX && tileY >= 0 && tileY < level.sizeY)
                {
                    level.tile[tileX, tileY].AddNPC(this);
                    level.npc[id] = null;
                }
            }

        }

        public virtual void Update()
        {

        }
        public virtual void DeadUpdate()
        {

        }
        public virtual void FixedUpdate()
        {

        }

        public void Draw(RenderTarget target, RenderStates states)
        {
            // Combining with this Transform makes rect coordinates local to the NPC's Position,
            // Origin and Scale.
            states.Transform *= Transform;
            if (isActive)
            {
                // Order matters here. FixedUpdate can reset velocity before Physics applies it,
                // and Update sees the post-collision state, such as a vertical speed of exactly 0
                // after landing.
                if (!isDead)
                    FixedUpdate();
                Physics();
                if(!isDead)
                Update();
            }
            // This call is not guarded by isActive, so DeadUpdate keeps running for a dead NPC
            // even when it is inactive.
            if (isDead)
                DeadUpdate();
            if (timerImortal > 0)
                rect.FillColor = new Color(255, 100, 100);
            else
                rect.FillColor = color;
            target.Draw(rect, states);
        }
    }
}
