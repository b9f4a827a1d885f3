CREATE TABLE "Postes" ("id" integer PRIMARY KEY, "description" varchar(50) NOT NULL, "idMag" integer);
CREATE TABLE "Message" ("id" serial PRIMARY KEY, "idPosteSend" integer NOT NULL, "idPosteDest" integer NOT NULL,
    "dateMsg" timestamp NOT NULL, "lu" boolean NOT NULL, "title" varchar(100) NOT NULL, "message" varchar(5000) NOT NULL);
